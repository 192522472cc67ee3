' Draws one page of a sales estimate, titled "QUOTATION", from a PrintDocument PrintPage handler
' in the partial Cls_Print class. Each call draws the logo and company block using the
' SalesEst_Print_Ini layout settings, then the customer and quotation panels from Dv_Cust and
' Dv_Head, then item rows from Dv_Dtl matched to Dv_Item, starting at More_Page_CurRow. When the
' rows reach the footer zone, it writes "Continue ...", stores the resume row and serial in
' More_Page_CurRow and More_Page_Sno, sets HasMorePages and returns, so the next call draws the
' next page. Only the call that draws the last row prints the totals, amount in words, messages
' and signature, and resets More_Page_CurRow to 0.
Imports System.Data.SqlClient
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Drawing.Printing
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Security.Cryptography


Partial Public Class Cls_Print


#Region "Print Class"


#Region "Sales Estimate"

#Region "Print Job - 07"
    ''' <summary>
    ''' Handles one PrintPage event and redraws the full header and column titles on every page,
    ''' because nothing is carried between calls except More_Page_CurRow, More_Page_Sno and any
    ''' widths written back into SalesEst_Print_Ini. All measurements are page units from
    ''' e.Graphics, with PC_Margin as the height of one text row.
    ''' </summary>
    Private Sub Print_PrintPage_Sales_Estimate_WinPrint_Job_07(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' This cast and the Print_Ht cast below run before the Try block, so a sender that is not
        ' a PrintDocument raises an InvalidCastException that the Catch at the end never sees.
        Dim Is_Landscape As Boolean = CType(sender, System.Drawing.Printing.PrintDocument).DefaultPageSettings.Landscape
        Dim Print_Name As String
        Dim Cols_Qty As String
        Dim Item_Row As Integer
        Dim D As Integer
        Dim i As Integer
        Dim intDecimalPoint As Integer
        ' Starts at 0 on every call, so it only reflects rows seen during this call until the
        ' footer scan widens it.
        Dim intDecimalPoint_Max As Integer
        Dim ItemCode As Long
        Dim vPercentage As String
        Dim vDescription As String
        Dim Unit_Desc As String

        ' Per-row values come from the current Dv_Dtl row, while the Prn_Tot_Qty to VRoff group
        ' below holds header totals read once from Dv_Head row 0.
        Dim Item_Rate As Double
        Dim Item_MRP_Rate As Double
        Dim Item_Disc_Perc As Double
        Dim VQty As Double
        Dim Item_Basic_Amt As Double
        Dim Item_Disc_Amt As Double
        Dim Vat_Rate As Double
        Dim Vat_Amt As Double
        Dim Item_Net_Amt As Double

        Dim Prn_Tot_Qty As Double
        Dim VBasic_Amt As Double
        Dim VNet_Value As Double
        Dim VItem_Disc_Amt As Double
        Dim VCash_Disc1_Perc As Double
        Dim VCash_Disc1_Amt As Double
        Dim VSalTax_Amt As Double
        Dim VRoff As Double

        Dim Text_Left As Integer
        Dim Text_Top As Integer
        ' One text row's height. Every row rectangle uses it, and the page-break and footer
        ' positions are counted in multiples of it, such as 15 rows and 14 rows above the bottom.
        Dim PC_Margin As Integer

        Dim Cls_Amt_2_Wrd As Cls_Amount_2_Words

        Dim strFontName As String
        Dim intFontSize As Integer
        Dim isFontBold As Boolean
        Dim vFontStyle As System.Drawing.FontStyle
        Dim Print_Font As System.Drawing.Font
        Dim Halign_Left As System.Drawing.StringFormat
        Dim Halign_Right As System.Drawing.StringFormat
        Dim Halign_center As System.Drawing.StringFormat

        Dim Pen_Gray_1_Width As Pen
        Dim Rect_Print As Rectangle

        Dim Rect_Txt_Val As Rectangle
        Dim Rect_Txt_Val1 As Rectangle
        Dim Rect_Txt_Val2 As Rectangle

        Dim Rect_ItemVal As Rectangle
        Dim Rect_ItemVal1 As Rectangle
        Dim Rect_ItemVal2 As Rectangle
        Dim Rect_Txt_Qty1 As Rectangle
        Dim Rect_Txt_UOM As Rectangle
        Dim Rect_Txt_Rate As Rectangle
        Dim Rect_Txt_MRP As Rectangle
        Dim Rect_Txt_Disc As Rectangle
        Dim Rect_Txt_GST_Per As Rectangle
        Dim Rect_Txt_Amount As Rectangle

        Dim Fon_Name As String = "Verdana"

        Dim Print_Font1 As System.Drawing.Font
        ' A cut sheet halves the usable page size. In portrait only the height is scaled and in
        ' landscape only the width, so the drawing shrinks along one axis.
        Dim ScaleChange As Double = 1.0
        If Prop_Print_A4Cut_Sheet = True Then
            ScaleChange = 0.5
        End If

        'Print Parameters ----------------------------------
        Dim Print_Wd As Integer = e.MarginBounds.Width
        ' Portrait height is taken from the paper size, not the margin bounds. For example, a
        ' portrait A4 page reports 1169, and a cut sheet gives 584.5, which the implicit Integer
        ' conversion rounds to 584.
        Dim Print_Ht As Integer = CType(sender, System.Drawing.Printing.PrintDocument).DefaultPageSettings.PaperSize.Height * ScaleChange

        ' Landscape size Change ------------------
        If Is_Landscape = True Then

            ' In landscape the margin bounds supply both sizes, and only the width gets the
            ' cut-sheet factor.
            Print_Wd = e.MarginBounds.Width * ScaleChange
            Print_Ht = e.MarginBounds.Height

        End If

        ' Set Margin (In Pixel)
        PC_Margin = 15

        ' These are fallbacks for the bill-number font. The configured values replace them only
        ' when a bill-number print flag is on.
        strFontName = Fon_Name
        intFontSize = 8
        isFontBold = False

        ' All three formats centre text vertically in its rectangle, so each row's text sits in
        ' the middle of its PC_Margin-high box and only the horizontal alignment differs.
        Halign_Left = New StringFormat()
        Halign_Left.Alignment = StringAlignment.Near
        Halign_Left.LineAlignment = StringAlignment.Center

        Halign_Right = New StringFormat()
        Halign_Right.Alignment = StringAlignment.Far
        Halign_Right.LineAlignment = StringAlignment.Center

        Halign_center = New StringFormat()
        Halign_center.Alignment = StringAlignment.Center
        Halign_center.LineAlignment = StringAlignment.Center

        Try
            Dim X_Val As Double
            Dim X_Val1 As Double
            Dim Y_Val1 As Double
            Dim Y_Val As Double
            Dim Rate_Width As Double
            Dim vHead As Integer
            Dim Tax_Name As String

            ' Logo will be printed
            If SalesEst_Print_Ini.Image <> String.Empty Then
                ' The logo file is loaded from disk again on every page, and the Using block
                ' disposes it after drawing. A path that cannot be loaded raises an exception,
                ' which the Catch reports.
                Using LeftImg As Image = Bitmap.FromFile(SalesEst_Print_Ini.Image)
                ' A zero width stretches the logo from its left offset to the right edge of the
                ' print width. A zero height falls back to 50 units.
                Rect_Print = New Rectangle(SalesEst_Print_Ini.Image_Left, SalesEst_Print_Ini.Image_Top, IIf(SalesEst_Print_Ini.Image_Width <> 0, SalesEst_Print_Ini.Image_Width, Print_Wd - SalesEst_Print_Ini.Image_Left), IIf(SalesEst_Print_Ini.Image_Height <> 0, SalesEst_Print_Ini.Image_Height, 50))
                e.Graphics.DrawImage(LeftImg, Rect_Print)
                End Using
            End If

            ' Company Name
            Print_Name = ""
            Print_Name = Prop_CompName
            ' A top of -999 blanks the company name but still draws the empty string at that
            ' position.
            If SalesEst_Print_Ini.CompName_Top = -999 Then Print_Name = ""
            ' The font is bold unless CompName_Font_Bold is exactly 0. Any other value, including
            ' negatives, keeps it bold.
            Print_Font = New System.Drawing.Font(SalesEst_Print_Ini.CompName_Font_Name, SalesEst_Print_Ini.CompName_Font_Size, System.Drawing.FontStyle.Bold)
            If SalesEst_Print_Ini.CompName_Font_Bold = 0 Then Print_Font = New System.Drawing.Font(SalesEst_Print_Ini.CompName_Font_Name, SalesEst_Print_Ini.CompName_Font_Size, System.Drawing.FontStyle.Regular)
            ' A zero width is written back into the shared settings as the space from the left
            ' offset to the print width. Later pages and later jobs then see a non-zero width and
            ' reuse this computed value.
            If SalesEst_Print_Ini.CompName_Width = 0 Then SalesEst_Print_Ini.CompName_Width = Print_Wd - SalesEst_Print_Ini.CompName_Left
            Rect_Print = New Rectangle(SalesEst_Print_Ini.CompName_Left, SalesEst_Print_Ini.CompName_Top, SalesEst_Print_Ini.CompName_Width, SalesEst_Print_Ini.CompName_Height)
            ' Only the first letter of the alignment setting counts, compared in upper case, so
            ' "left" and "L" both left-align, "R..." right-aligns, and anything else, including an
            ' empty setting, centres.
            If Mid(SalesEst_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Print_Name, Print_Font, System.Drawing.Brushes.Black, Rect_Print, Halign_Left)
            ElseIf Mid(SalesEst_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Print_Name, Print_Font, System.Drawing.Brushes.Black, Rect_Print, Halign_Right)
            Else
                e.Graphics.DrawString(Print_Name, Print_Font, System.Drawing.Brushes.Black, Rect_Print, Halign_center)
            End If

            ' Company Address 1
            Print_Font = New System.Drawing.Font(SalesEst_Print_Ini.CompAddr1_Font_Name, SalesEst_Print_Ini.CompAddr1_Font_Size, System.Drawing.FontStyle.Bold)
            If SalesEst_Print_Ini.CompAddr1_Font_Bold = 0 Then Print_Font = New System.Drawing.Font(SalesEst_Print_Ini.CompAddr1_Font_Name, SalesEst_Print_Ini.CompAddr1_Font_Size, System.Drawing.FontStyle.Regular)
            Print_Name = Prop_CompAddr
            If SalesEst_Print_Ini.CompAddr1_Width = 0 Then SalesEst_Print_Ini.CompAddr1_Width = Print_Wd - SalesEst_Print_Ini.CompAddr1_Left
            Rect_Print = New Rectangle(SalesEst_Print_Ini.CompAddr1_Left, SalesEst_Print_Ini.CompAddr1_Top, SalesEst_Print_Ini.CompAddr1_Width, SalesEst_Print_Ini.CompAddr1_Height)
            If Mid(SalesEst_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Print_Name, Print_Font, System.Drawing.Brushes.Black, Rect_Print, Halign_Left)
            ElseIf Mid(SalesEst_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Print_Name, Print_Font, System.Drawing.Brushes.Black, Rect_Print, Halign_Right)
            Else
                e.Graphics.DrawString(Print_Name, Print_Font, System.Drawing.Brushes.Black, Rect_Print, Halign_center)
            End If

            ' Company Address 2
            Print_Font = New System.Drawing.Font(SalesEst_Print_Ini.CompAddr2_Font_Name, SalesEst_Print_Ini.CompAddr2_Font_Size, System.Drawing.FontStyle.Bold)
            If SalesEst_Print_Ini.CompAddr2_Font_Bold = 0 Then Print_Font = New System.Drawing.Font(SalesEst_Print_Ini.CompAddr2_Font_Name, SalesEst_Print_Ini.CompAddr2_Font_Size, System.Drawing.FontStyle.Regular)
            ' Place, city and PIN are trimmed and joined with single spaces. An empty part still
            ' leaves its separator space.
            Print_Name = Prop_CompPlace.Trim & " " & Prop_CompCity.Trim & " " & Prop_CompPin.Trim
            If SalesEst_Print_Ini.CompAddr2_Width = 0 Then SalesEst_Print_Ini.CompAddr2_Width = Print_Wd - SalesEst_Print_Ini.CompAddr2_Left
            Rect_Print = New Rectangle(SalesEst_Print_Ini.CompAddr2_Left, SalesEst_Print_Ini.CompAddr2_Top, SalesEst_Print_Ini.CompAddr2_Width, SalesEst_Print_Ini.CompAddr2_Height)
            If Mid(SalesEst_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Print_Name, Print_Font, System.Drawing.Brushes.Black, Rect_Print, Halign_Left)
            ElseIf Mid(SalesEst_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Print_Name, Print_Font, System.Drawing.Brushes.Black, Rect_Print, Halign_Right)
            Else
                e.Graphics.DrawString(Print_Name, Print_Font, System.Drawing.Brushes.Black, Rect_Print, Halign_center)
            End If

            Text_Left = 0
            ' The GSTin and phone row is placed relative to the second address line's configured
            ' top, not to a fixed position.
            Text_Top = Rect_Print.Y

            ' Company GSTin and Phone
            Print_Font = New System.Drawing.Font(Fon_Name, 8, System.Drawing.FontStyle.Regular)
            Print_Name = "GSTin : " & Prop_CompTin.Trim
            If Prop_CompTin.Trim = "" Then Print_Name = ""
            ' The GSTin is blanked either when the company has no TIN or when VAT details are
            ' turned off for printing.
            If Prop_Print_Vat_Details = False Then Print_Name = ""
            Text_Top = Text_Top + PC_Margin
            ' One rectangle serves both the left-aligned GSTin and the right-aligned phone, so
            ' both share the same row.
            Rect_Print = New Rectangle(Text_Left, Text_Top, Print_Wd, PC_Margin)
            e.Graphics.DrawString(Print_Name, Print_Font, System.Drawing.Brushes.Black, Rect_Print, Halign_Left)
            Print_Name = "Ph " & Prop_CompPhone.Trim
            If Prop_CompPhone.Trim = "" Then Print_Name = ""
            e.Graphics.DrawString(Print_Name, Print_Font, System.Drawing.Brushes.Black, Rect_Print, Halign_Right)

            ' Title
            Text_Top = Text_Top + PC_Margin
            Print_Name = "QUOTATION"
            ' "(Duplicate)" is added only when the duplicate flag is set and the A4 duplicate
            ' setting evaluates to 1.
            If Prop_Duplicate = True And Val(Prop_Print_A4_Duplicate) = 1 Then Print_Name = Print_Name & " (Duplicate)"
            Rect_Print = New Rectangle(Text_Left, Text_Top, Print_Wd, PC_Margin)
            e.Graphics.DrawString(Print_Name, New System.Drawing.Font("Verdana", 10, System.Drawing.FontStyle.Bold), System.Drawing.Brushes.Black, Rect_Print, Halign_center)

            ' Print Line After Head
            Text_Top = Text_Top + PC_Margin
            ' Advancing two rows leaves a blank row under the title before the separator line.
            Text_Top = Text_Top + PC_Margin
            e.Graphics.DrawLine(System.Drawing.Pens.Gray, Text_Left, Text_Top, Print_Wd, Text_Top)

            ' Customer Heading
            Rect_Print = New Rectangle(Text_Left, Text_Top, Print_Wd * 0.6, PC_Margin)
            ' The pen is used only for its brush. Setting its colour to black makes the heading
            ' band solid black, which is why the heading text is drawn with a white brush.
            Pen_Gray_1_Width = New System.Drawing.Pen(System.Drawing.Color.Gray, 1)
            Pen_Gray_1_Width.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid
            Pen_Gray_1_Width.Color = Color.Black
            e.Graphics.FillRectangle(Pen_Gray_1_Width.Brush, Rect_Print)
            Print_Name = "Customer Details"
            e.Graphics.DrawString(Print_Name, Print_Font, System.Drawing.Brushes.White, Rect_Print, Halign_Left)

            ' Set Rows 1
            Text_Top = Text_Top + PC_Margin + 3
            ' The customer panel takes the left 60% of the print width, starting one row plus 3
            ' units below the separator.
            Rect_Txt_Val = New Rectangle(Text_Left, Text_Top, Print_Wd * 0.6, PC_Margin)
            ' Labels get 20% of the panel and values get the other 80%. With a width of 627, the
            ' panel is 376, the label 75 and the value 301.
            Rect_Txt_Val1 = New Rectangle(Rect_Txt_Val.Left, Rect_Txt_Val.Top, Rect_Txt_Val.Width * 0.2, Rect_Txt_Val.Height)
            ' X Text
            Print_Name = "Name"
            Print_Font = New System.Drawing.Font(Fon_Name, 8, System.Drawing.FontStyle.Regular)
            e.Graphics.DrawString(Print_Name, Print_Font, System.Drawing.Brushes.Black, Rect_Txt_Val1, Halign_Left)
            ' X Value
            If Dv_Cust.Count > 0 Then
                ' Customer values are drawn only when Dv_Cust has a row, while the label rows
                ' still advance. This keeps the table's top position the same with or without a
                ' customer.
                Rect_Txt_Val2 = New Rectangle(Rect_Txt_Val1.Left + Rect_Txt_Val1.Width, Rect_Txt_Val1.Top, Rect_Txt_Val.Width * 0.8, Rect_Txt_Val1.Height)
                Print_Name = Dv_Cust.Item(0).Item("Cust_Name").ToString
                Print_Font = New System.Drawing.Font(Fon_Name, 8, System.Drawing.FontStyle.Bold)
                e.Graphics.DrawString(Print_Name, Print_Font, System.Drawing.Brushes.Black, Rect_Txt_Val2, Halign_Left)
            End If

            ' Each label rectangle is the previous one moved down one row, and the value rectangle
            ' follows the same way.
            Rect_Txt_Val1 = New Rectangle(Rect_Txt_Val1.Left, Rect_Txt_Val1.Top + Rect_Txt_Val1.Height, Rect_Txt_Val1.Width, Rect_Txt_Val1.Height)
            ' X Text
            Print_Name = "Address"
            Print_Font = New System.Drawing.Font(Fon_Name, 8, System.Drawing.FontStyle.Regular)
            e.Graphics.DrawString(Print_Name, Print_Font, System.Drawing.Brushes.Black, Rect_Txt_Val1, Halign_Left)
            ' X Value
            If Dv_Cust.Count > 0 Then
                Rect_Txt_Val2 = New Rectangle(Rect_Txt_Val2.Left, Rect_Txt_Val2.Top + Rect_Txt_Val2.Height, Rect_Txt_Val2.Width, Rect_Txt_Val2.Height)
                Print_Name = Dv_Cust.Item(0).Item("Cust_Address_1").ToString
                Print_Font = New System.Drawing.Font(Fon_Name, 8, System.Drawing.FontStyle.Bold)
                e.Graphics.DrawString(Print_Name, Print_Font, System.Drawing.Brushes.Black, Rect_Txt_Val2, Halign_Left)
            End If

            If Dv_Cust.Count > 0 Then
                ' The second and third address lines add a row, with an empty label, only when the
                ' field is non-empty. This makes the customer panel grow from 5 rows to as many as
                ' 8.
                If Dv_Cust.Item(0).Item("Cust_Address_2").ToString <> String.Empty Then

                    Rect_Txt_Val1 = New Rectangle(Rect_Txt_Val1.Left, Rect_Txt_Val1.Top + Rect_Txt_Val1.Height, Rect_Txt_Val1.Width, Rect_Txt_Val1.Height)
                    ' X Text
                    Print_Name = ""
                    Print_Font = New System.Drawing.Font(Fon_Name, 8, System.Drawing.FontStyle.Regular)
                    e.Graphics.DrawString(Print_Name, Print_Font, System.Drawing.Brushes.Black, Rect_Txt_Val1, Halign_Left)
                    ' X Value
                    Rect_Txt_Val2 = New Rectangle(Rect_Txt_Val2.Left, Rect_Txt_Val2.Top + Rect_Txt_Val2.Height, Rect_Txt_Val2.Width, Rect_Txt_Val2.Height)
                    Print_Name = Dv_Cust.Item(0).Item("Cust_Address_2").ToString
                    Print_Font = New System.Drawing.Font(Fon_Name, 8, System.Drawing.FontStyle.Bold)
                    e.Graphics.DrawString(Print_Name, Print_Font, System.Drawing.Brushes.Black, Rect_Txt_Val2, Halign_Left)
                End If

                If Dv_Cust.Item(0).Item("Cust_Address_3").ToString <> String.Empty Then

                    Rect_Txt_Val1 = New Rectangle(Rect_Txt_Val1.Left, Rect_Txt_Val1.Top + Rect_Txt_Val1.Height, Rect_Txt_Val1.Width, Rect_Txt_Val1.Height)
                    ' X Text
                    Print_Name = ""
                    Print_Font = New System.Drawing.Font(Fon_Name, 8, System.Drawing.FontStyle.Regular)
                    e.Graphics.DrawString(Print_Name, Print_Font, System.Drawing.Brushes.Black, Rect_Txt_Val1, Halign_Left)
                    ' X Value
                    Rect_Txt_Val2 = New Rectangle(Rect_Txt_Val2.Left, Rect_Txt_Val2.Top + Rect_Txt_Val2.Height, Rect_Txt_Val2.Width, Rect_Txt_Val2.Height)
                    Print_Name = Dv_Cust.Item(0).Item("Cust_Address_3").ToString
                    Print_Font = New System.Drawing.Font(Fon_Name, 8, System.Drawing.FontStyle.Bold)
                    e.Graphics.DrawString(Print_Name, Print_Font, System.Drawing.Brushes.Black, Rect_Txt_Val2, Halign_Left)
                End If

            End If

            ' Place
            Rect_Txt_Val1 = New Rectangle(Rect_Txt_Val1.Left, Rect_Txt_Val1.Top + Rect_Txt_Val1.Height, Rect_Txt_Val1.Width, Rect_Txt_Val1.Height)
            Print_Name = "Place"
            Print_Font = New System.Drawing.Font(Fon_Name, 8, System.Drawing.FontStyle.Regular)
            e.Graphics.DrawString(Print_Name, Print_Font, System.Drawing.Brushes.Black, Rect_Txt_Val1, Halign_Left)
            ' X Value
            If Dv_Cust.Count > 0 Then
                Rect_Txt_Val2 = New Rectangle(Rect_Txt_Val2.Left, Rect_Txt_Val2.Top + Rect_Txt_Val2.Height, Rect_Txt_Val2.Width, Rect_Txt_Val2.Height)
                Print_Name = Dv_Cust.Item(0).Item("Cust_Place").ToString
                Print_Font = New System.Drawing.Font(Fon_Name, 8, System.Drawing.FontStyle.Bold)
                e.Graphics.DrawString(Print_Name, Print_Font, System.Drawing.Brushes.Black, Rect_Txt_Val2, Halign_Left)
            End If
            'Party City
            Rect_Txt_Val1 = New Rectangle(Rect_Txt_Val1.Left, Rect_Txt_Val1.Top + Rect_Txt_Val1.Height, Rect_Txt_Val1.Width, Rect_Txt_Val1.Height)
            ' X Text
            Print_Name = "City"
            Print_Font = New System.Drawing.Font(Fon_Name, 8, System.Drawing.FontStyle.Regular)
            e.Graphics.DrawString(Print_Name, Print_Font, System.Drawing.Brushes.Black, Rect_Txt_Val1, Halign_Left)
            ' X Value
            If Dv_Cust.Count > 0 Then
                Rect_Txt_Val2 = New Rectangle(Rect_Txt_Val2.Left, Rect_Txt_Val2.Top + Rect_Txt_Val2.Height, Rect_Txt_Val2.Width, Rect_Txt_Val2.Height)

                Print_Name = Dv_Cust.Item(0).Item("Cust_City").ToString
                ' A non-empty PIN is appended to the city after ", ", for example "Salem, 636001".
                If Dv_Cust.Item(0).Item("Cust_PinCode").ToString <> String.Empty Then
                    Print_Name = Print_Name & ", " & Dv_Cust.Item(0).Item("Cust_PinCode").ToString
                End If
                Print_Font = New System.Drawing.Font(Fon_Name, 8, System.Drawing.FontStyle.Bold)
                e.Graphics.DrawString(Print_Name, Print_Font, System.Drawing.Brushes.Black, Rect_Txt_Val2, Halign_Left)
            End If
            'Phone Number
            Rect_Txt_Val1 = New Rectangle(Rect_Txt_Val1.Left, Rect_Txt_Val1.Top + Rect_Txt_Val1.Height, Rect_Txt_Val1.Width, Rect_Txt_Val1.Height)
            ' X Text
            Print_Name = "Phone"
            Print_Font = New System.Drawing.Font(Fon_Name, 8, System.Drawing.FontStyle.Regular)
            e.Graphics.DrawString(Print_Name, Print_Font, System.Drawing.Brushes.Black, Rect_Txt_Val1, Halign_Left)
            ' X Value
            If Dv_Cust.Count > 0 Then
                Rect_Txt_Val2 = New Rectangle(Rect_Txt_Val2.Left, Rect_Txt_Val2.Top + Rect_Txt_Val2.Height, Rect_Txt_Val2.Width, Rect_Txt_Val2.Height)
                Print_Name = Dv_Cust.Item(0).Item("Cust_Mobile").ToString
                Print_Font = New System.Drawing.Font(Fon_Name, 8, System.Drawing.FontStyle.Bold)
                e.Graphics.DrawString(Print_Name, Print_Font, System.Drawing.Brushes.Black, Rect_Txt_Val2, Halign_Left)
            End If
            'GST Number
            If Dv_Cust.Count > 0 Then
                ' The GST row exists only when the customer has a GST number, so customers without
                ' one keep the panel a row shorter.
                If Dv_Cust.Item(0).Item("Cust_Gst_Number").ToString <> String.Empty Then
                    Rect_Txt_Val1 = New Rectangle(Rect_Txt_Val1.Left, Rect_Txt_Val1.Top + Rect_Txt_Val1.Height, Rect_Txt_Val1.Width, Rect_Txt_Val1.Height)
                    ' X Text
                    Print_Name = "Gst"
                    Print_Font = New System.Drawing.Font(Fon_Name, 8, System.Drawing.FontStyle.Regular)
                    e.Graphics.DrawString(Print_Name, Print_Font, System.Drawing.Brushes.Black, Rect_Txt_Val1, Halign_Left)
                    ' X Value
                    Rect_Txt_Val2 = New Rectangle(Rect_Txt_Val2.Left, Rect_Txt_Val2.Top + Rect_Txt_Val2.Height, Rect_Txt_Val2.Width, Rect_Txt_Val2.Height)
                    Print_Name = Dv_Cust.Item(0).Item("Cust_Gst_Number").ToString
                    Print_Font = New System.Drawing.Font(Fon_Name, 8, System.Drawing.FontStyle.Bold)
                    e.Graphics.DrawString(Print_Name, Print_Font, System.Drawing.Brushes.Black, Rect_Txt_Val2, Halign_Left)
                End If
            End If
            ' Reset Top for Right Details
            Text_Top = Rect_Txt_Val1.Top + Rect_Txt_Val1.Height + 3

            ' Quotation Heading
            Rect_Print = New Rectangle(Rect_Print.Left + Rect_Print.Width, Rect_Print.Top, Print_Wd - Rect_Print.Width, Rect_Print.Height)
            Pen_Gray_1_Width.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid
            Pen_Gray_1_Width.Color = Color.Black
            e.Graphics.FillRectangle(Pen_Gray_1_Width.Brush, Rect_Print)
            Print_Name = "Quotation Details"
            Print_Font = New System.Drawing.Font(Fon_Name, 8, System.Drawing.FontStyle.Regular)
            e.Graphics.DrawString(Print_Name, Print_Font, System.Drawing.Brushes.White, Rect_Print, Halign_Right)

            ' Set Rows 2
            Rect_Txt_Val = New Rectangle(Rect_Txt_Val.Left + Rect_Txt_Val.Width, Rect_Txt_Val.Top, Print_Wd - Rect_Txt_Val.Width, Rect_Txt_Val.Height)
            ' The label part takes 55% and the value part 45%, with both right-aligned. A
            ' landscape cut sheet swaps these to 45/55 to give the values more room on the
            ' narrower scaled width.
            Rect_Txt_Val1 = New Rectangle(Rect_Txt_Val.Left, Rect_Txt_Val.Top, Rect_Txt_Val.Width * 0.55, Rect_Txt_Val.Height)
            If Is_Landscape = True And Prop_Print_A4Cut_Sheet = True Then
                Rect_Txt_Val1 = New Rectangle(Rect_Txt_Val.Left, Rect_Txt_Val.Top, Rect_Txt_Val.Width * 0.45, Rect_Txt_Val.Height)
            End If
            ' X Text
            Print_Name = "Date"
            Print_Font = New System.Drawing.Font(Fon_Name, 8, System.Drawing.FontStyle.Regular)
            e.Graphics.DrawString(Print_Name, Print_Font, System.Drawing.Brushes.Black, Rect_Txt_Val1, Halign_Right)
            ' X Value
            Rect_Txt_Val2 = New Rectangle(Rect_Txt_Val1.Left + Rect_Txt_Val1.Width, Rect_Txt_Val1.Top, Rect_Txt_Val.Width * 0.45, Rect_Txt_Val1.Height)
            If Is_Landscape = True And Prop_Print_A4Cut_Sheet = True Then
                Rect_Txt_Val2 = New Rectangle(Rect_Txt_Val1.Left + Rect_Txt_Val1.Width, Rect_Txt_Val1.Top, Rect_Txt_Val.Width * 0.55, Rect_Txt_Val1.Height)
            End If
            ' Dv_Head row 0 must exist. Without it this line throws, and the Catch reports it,
            ' leaving the page partly drawn.
            Print_Name = Format(Dv_Head.Item(0).Item("SalEst_Date"), "dd/MM/yyyy")
            Print_Font = New System.Drawing.Font(Fon_Name, 8, System.Drawing.FontStyle.Bold)
            e.Graphics.DrawString(Print_Name, Print_Font, System.Drawing.Brushes.Black, Rect_Txt_Val2, Halign_Right)

            Rect_Txt_Val1 = New Rectangle(Rect_Txt_Val1.Left, Rect_Txt_Val1.Top + Rect_Txt_Val1.Height, Rect_Txt_Val1.Width, Rect_Txt_Val1.Height)
            ' X Text
            Print_Name = "Number"
            Print_Font = New System.Drawing.Font(Fon_Name, 8, System.Drawing.FontStyle.Regular)
            e.Graphics.DrawString(Print_Name, Print_Font, System.Drawing.Brushes.Black, Rect_Txt_Val1, Halign_Right)
            ' X Value
            Rect_Txt_Val2 = New Rectangle(Rect_Txt_Val2.Left, Rect_Txt_Val2.Top + Rect_Txt_Val2.Height, Rect_Txt_Val2.Width, Rect_Txt_Val2.Height)
            ' By default the number row shows the reference number in bold Verdana 8. The settings
            ' block below can replace both the text and the font.
            Print_Name = Dv_Head.Item(0).Item("SalEst_Ref_No").ToString
            Print_Font = New System.Drawing.Font(Fon_Name, 8, System.Drawing.FontStyle.Bold)

            ' Bill No Print Settings
            With SalesEst_Print_Ini
                Print_Font1 = Print_Font
                ' The flags go through Val, so blank or non-numeric settings count as 0 (off). The
                ' same goes for the font size, which then falls back to 8.
                If Val(.Print_Head_BillNo(.Print)) = 1 Then
                    strFontName = .Print_Head_BillNo(.FontName)
                    If strFontName = String.Empty Then strFontName = Fon_Name
                    intFontSize = Val(.Print_Head_BillNo(.FontSize))
                    If intFontSize <= 0 Then intFontSize = 8
                    isFontBold = IIf(Val(.Print_Head_BillNo(.FontBold)) = 0, False, True)
                    ' IIf returns Object here, and the result is converted back to a FontStyle.
                    vFontStyle = IIf(isFontBold = False, FontStyle.Regular, FontStyle.Bold)
                    Print_Font1 = New System.Drawing.Font(strFontName, intFontSize, vFontStyle)
                End If
                ' When the counter bill number is enabled, it replaces both the text and any font
                ' chosen for the plain bill number. For example, Ctr_Code "A" and reference "12"
                ' print as "A/12".
                If Val(.Print_Head_CtrBillNo(.Print)) = 1 Then
                    Print_Name = Trim(Dv_Head.Item(0).Item("Ctr_Code").ToString) & "/" & Trim(Dv_Head.Item(0).Item("SalEst_Ref_No").ToString)
                    strFontName = .Print_Head_CtrBillNo(.FontName)
                    If strFontName = String.Empty Then strFontName = Fon_Name
                    intFontSize = Val(.Print_Head_CtrBillNo(.FontSize))
                    If intFontSize <= 0 Then intFontSize = 8
                    isFontBold = IIf(Val(.Print_Head_CtrBillNo(.FontBold)) = 0, False, True)
                    vFontStyle = IIf(isFontBold = False, FontStyle.Regular, FontStyle.Bold)
                    Print_Font1 = New System.Drawing.Font(strFontName, intFontSize, vFontStyle)
                End If
            End With


            Print_Font = New System.Drawing.Font(Fon_Name, 8, System.Drawing.FontStyle.Regular)
            ' The number is drawn with Print_Font1, so the configured bill-number font affects
            ' only this one value.
            e.Graphics.DrawString(Print_Name, Print_Font1, System.Drawing.Brushes.Black, Rect_Txt_Val2, Halign_Right)

            Rect_Txt_Val1 = New Rectangle(Rect_Txt_Val1.Left, Rect_Txt_Val1.Top + Rect_Txt_Val1.Height, Rect_Txt_Val1.Width, Rect_Txt_Val1.Height)
            ' X Text
            Print_Name = "Amount"
            Print_Font = New System.Drawing.Font(Fon_Name, 8, System.Drawing.FontStyle.Regular)
            e.Graphics.DrawString(Print_Name, Print_Font, System.Drawing.Brushes.Black, Rect_Txt_Val1, Halign_Right)
            ' X Value
            Rect_Txt_Val2 = New Rectangle(Rect_Txt_Val2.Left, Rect_Txt_Val2.Top + Rect_Txt_Val2.Height, Rect_Txt_Val2.Width, Rect_Txt_Val2.Height)
            ' The amount goes through Val on its string form, so a null or empty net amount prints
            ' as zero.
            Print_Name = Format(Val(Dv_Head.Item(0).Item("SalEst_Net_Amt").ToString()), Format_AmtWithPaise)
            Print_Font = New System.Drawing.Font(Fon_Name, 8, System.Drawing.FontStyle.Bold)
            e.Graphics.DrawString(Print_Name, Print_Font, System.Drawing.Brushes.Black, Rect_Txt_Val2, Halign_Right)

            'First Item Details Titles Print
            X_Val = 0.0
            X_Val1 = 0.0
            Y_Val1 = 0.0
            Y_Val = 0.0
            Rate_Width = 0.0

            ' These are width fractions for the description, rate, MRP and discount columns. With
            ' the fixed 0.05, 0.1, two 0.08 columns and the amount's Rate_Width, the portrait set
            ' adds up to exactly 1.0 of the print width.
            X_Val = 0.25
            Y_Val = 0.08
            X_Val1 = 0.08
            Y_Val1 = 0.08
            Rate_Width = 0.12

            ' The landscape cut-sheet set also adds up to 1.0:
            ' 0.05+0.1+0.17+0.08+0.1+0.1+0.09+0.09+0.08+0.14.
            If Is_Landscape = True And Prop_Print_A4Cut_Sheet = True Then
                X_Val = 0.17
                Y_Val = 0.1
                X_Val1 = 0.1
                Y_Val1 = 0.09
                Rate_Width = 0.14
            End If

            ' The header's total item discount decides for the whole document whether the two
            ' discount columns appear, not each row.
            If Val(Dv_Head.Item(0).Item("SalEst_Item_Disc_Amt").ToString() & "") = 0 Then
                ' Both discount columns' widths pass to the description, so the total stays at
                ' 1.0. In portrait, 0.25+0.08+0.08 gives a 0.41 description column.
                X_Val = X_Val + Y_Val1
                X_Val = X_Val + Y_Val1
                Y_Val1 = 0
            End If

            ' A disabled MRP column gives its width to the description too. With no discount and
            ' no MRP, portrait gives 0.25+0.16+0.08 = 0.49.
            If Val(Config_Var_Print_MRP_Bill_Value) = 0 Then
                X_Val = X_Val + X_Val1
                X_Val1 = 0
            End If

            e.Graphics.DrawLine(System.Drawing.Pens.Gray, Text_Left, Text_Top, Print_Wd, Text_Top)

            ' The cells are chained left to right, each starting at the previous one's right edge.
            ' Rect_Txt_UOM holds Rate, Rect_Txt_Rate holds MRP, Rect_Txt_MRP holds Dis%, and
            ' Rect_Txt_Disc holds DisAmt.
            Rect_ItemVal = New Rectangle(Text_Left, Text_Top + 2, Print_Wd * 0.05, PC_Margin)
            Rect_ItemVal1 = New Rectangle(Rect_ItemVal.Left + Rect_ItemVal.Width, Rect_ItemVal.Top, Print_Wd * 0.1, PC_Margin)
            Rect_ItemVal2 = New Rectangle(Rect_ItemVal1.Left + Rect_ItemVal1.Width, Rect_ItemVal1.Top, Print_Wd * X_Val, PC_Margin)
            Rect_Txt_Qty1 = New Rectangle(Rect_ItemVal2.Left + Rect_ItemVal2.Width, Rect_ItemVal2.Top, Print_Wd * 0.08, PC_Margin)

            ' Widths are the fractions times Print_Wd, rounded to whole units, so the last cell
            ' can end a unit or so short of or beyond the print width.
            Rect_Txt_UOM = New Rectangle(Rect_Txt_Qty1.Left + Rect_Txt_Qty1.Width, Rect_Txt_Qty1.Top, Print_Wd * Y_Val, PC_Margin)
            Rect_Txt_Rate = New Rectangle(Rect_Txt_UOM.Left + Rect_Txt_UOM.Width, Rect_Txt_UOM.Top, Print_Wd * X_Val1, PC_Margin)
            Rect_Txt_MRP = New Rectangle(Rect_Txt_Rate.Left + Rect_Txt_Rate.Width, Rect_Txt_Rate.Top, Print_Wd * Y_Val1, PC_Margin)
            Rect_Txt_Disc = New Rectangle(Rect_Txt_MRP.Left + Rect_Txt_MRP.Width, Rect_Txt_MRP.Top, Print_Wd * Y_Val1, PC_Margin)
            Rect_Txt_GST_Per = New Rectangle(Rect_Txt_Disc.Left + Rect_Txt_Disc.Width, Rect_Txt_Disc.Top, Print_Wd * 0.08, PC_Margin)

            Rect_Txt_Amount = New Rectangle(Rect_Txt_GST_Per.Left + Rect_Txt_GST_Per.Width, Rect_Txt_GST_Per.Top, Print_Wd * Rate_Width, PC_Margin)

            Print_Font = New System.Drawing.Font(Fon_Name, 8, System.Drawing.FontStyle.Bold)

            ' Titles Print
            ' Sno
            e.Graphics.DrawString("Sno", Print_Font, System.Drawing.Brushes.Black, Rect_ItemVal, Halign_Left)
            ' Item Code
            e.Graphics.DrawString("Hsn Code", Print_Font, System.Drawing.Brushes.Black, Rect_ItemVal1, Halign_Left)
            ' Description
            e.Graphics.DrawString("Description", Print_Font, System.Drawing.Brushes.Black, Rect_ItemVal2, Halign_Left)
            ' Qty
            e.Graphics.DrawString("Qty", Print_Font, System.Drawing.Brushes.Black, Rect_Txt_Qty1, Halign_Right)
            ' Rate
            e.Graphics.DrawString("Rate", Print_Font, System.Drawing.Brushes.Black, Rect_Txt_UOM, Halign_Right)
            ' MRP
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then e.Graphics.DrawString("MRP", Print_Font, System.Drawing.Brushes.Black, Rect_Txt_Rate, Halign_Right)
            ' Discount
            If Val(Dv_Head.Item(0).Item("SalEst_Item_Disc_Amt").ToString() & "") <> 0 Then
                ' The discount titles follow the same header-level test as the width calculation,
                ' so they appear only when the zero-width columns have become visible.
                e.Graphics.DrawString("Dis%", Print_Font, System.Drawing.Brushes.Black, Rect_Txt_MRP, Halign_Right)
                e.Graphics.DrawString("DisAmt", Print_Font, System.Drawing.Brushes.Black, Rect_Txt_Disc, Halign_Right)
            End If

            ' Vat
            e.Graphics.DrawString("Gst%", Print_Font, System.Drawing.Brushes.Black, Rect_Txt_GST_Per, Halign_Right)

            ' Amount
            e.Graphics.DrawString("Amount", Print_Font, System.Drawing.Brushes.Black, Rect_Txt_Amount, Halign_Right)

            ' The title row moves down its own height plus 2 units, and the separator line under
            ' the titles is drawn there.
            Text_Top = Text_Top + PC_Margin + 2

            ' Set Item Rows
            e.Graphics.DrawLine(System.Drawing.Pens.Gray, Text_Left, Text_Top, Print_Wd, Text_Top)

            ' Print Item Detail Lines
            i = More_Page_Sno

            ' Header totals are read once per page from Dv_Head row 0. Appending "" and using Val
            ' turns nulls and non-numeric text into 0.
            VBasic_Amt = Val(Dv_Head.Item(0).Item("SalEst_Basic_Amt").ToString() & "")
            VNet_Value = Val(Dv_Head.Item(0).Item("SalEst_Net_Amt").ToString() & "")
            VSalTax_Amt = Val(Dv_Head.Item(0).Item("SalEst_Vat_Amt").ToString() & "")
            VItem_Disc_Amt = Val(Dv_Head.Item(0).Item("SalEst_Item_Disc_Amt").ToString() & "")
            VCash_Disc1_Perc = Val(Dv_Head.Item(0).Item("SalEst_Cash_Disc1_Perc").ToString() & "")
            VCash_Disc1_Amt = Val(Dv_Head.Item(0).Item("SalEst_Cash_Disc1_Amt").ToString() & "")
            VRoff = Val(Dv_Head.Item(0).Item("SalEst_Round_Off_Amt").ToString() & "")
            Prn_Tot_Qty = Val(Dv_Head.Item(0).Item("SalEst_Total_Qty").ToString() & "")

            ' Font Details
            Print_Font = New System.Drawing.Font(Fon_Name, 8, System.Drawing.FontStyle.Regular)
            ' The row height is reset before the item loop. The page-break test and footer offsets
            ' below depend on it being 15.
            PC_Margin = 15

            ' Printing resumes at the row saved by the previous page, or at 0 for the first page.
            For D = More_Page_CurRow To Dv_Dtl.Count - 1
                ' Val for Cur Row
                ItemCode = Val(Dv_Dtl.Item(D).Item("SalEst_Item_Code").ToString & "")

                VQty = Val(Dv_Dtl.Item(D).Item("SalEst_Qty").ToString() & "")
                Item_Rate = Val(Dv_Dtl.Item(D).Item("SalEst_Selling").ToString() & "")
                Item_Basic_Amt = Val(Dv_Dtl.Item(D).Item("SalEst_Basic_Amt").ToString() & "")
                Item_Net_Amt = Val(Dv_Dtl.Item(D).Item("SalEst_Net_Amt").ToString() & "")
                Item_Disc_Perc = Val(Dv_Dtl.Item(D).Item("SalEst_Item_Disc_Perc").ToString() & "")
                Item_Disc_Amt = Val(Dv_Dtl.Item(D).Item("SalEst_Item_Disc_Amt").ToString() & "")
                Vat_Rate = Val(Dv_Dtl.Item(D).Item("SalEst_Vat_Perc").ToString() & "")
                Vat_Amt = Val(Dv_Dtl.Item(D).Item("SalEst_Vat_Amt").ToString() & "")
                Item_MRP_Rate = Val(Dv_Dtl.Item(D).Item("SalEst_MRP").ToString() & "")

                ' In basic-amount mode, every row whose formula id is not 13 shows its amount and
                ' rate with the row's tax removed. For example, a basic of 118, a tax of 18 and
                ' quantity 2 give an amount of 100 and a rate of 50.
                If Prop_Print_A4_BasicAmt = 1 And Val(Dv_Dtl.Item(D).Item("SalEst_Formula_Id").ToString & "") <> 13 Then
                    ' This is Double division, so a zero quantity gives Infinity or NaN rather
                    ' than an exception, and that value is then formatted.
                    Item_Rate = (Item_Basic_Amt - Vat_Amt) / VQty
                    Item_Basic_Amt = Item_Basic_Amt - Vat_Amt
                End If

                ' DataView.Find matches ItemCode against Dv_Item's sort key and returns -1 when no
                ' row matches.
                Item_Row = Dv_Item.Find(ItemCode)
                If Item_Row >= 0 Then
                    ' The description is the upper-cased item name, and vPercentage actually holds
                    ' the item's HSN code, which goes into the Hsn Code column.
                    vDescription = Trim(Dv_Item.Item(Item_Row).Item("item_name").ToString & "").ToUpper
                    vPercentage = Trim(Dv_Item.Item(Item_Row).Item("Item_Gst_HSN").ToString & "").ToUpper
                    intDecimalPoint = Val(Dv_Item.Item(Item_Row).Item("item_decimal").ToString & "")
                    Unit_Desc = ""

                    ' A regional short name replaces the English description only when the item id
                    ' is not "0", a regional font name is configured, and the item has a short
                    ' name in that language.
                    If Trim(Dv_Item.Item(Item_Row).Item("Item_ID").ToString & "") <> "0" And _
                        Prop_Regional_Langauge <> String.Empty And _
                        Trim(Dv_Item.Item(Item_Row).Item("item_lngShort_Name").ToString & "") <> "" Then

                        Unit_Desc = Trim(Dv_Item.Item(Item_Row).Item("item_lngShort_Name").ToString & "")

                    End If
                Else
                    ' An item code missing from Dv_Item prints a blank description and HSN, and
                    ' formats the quantity with no decimals.
                    vDescription = ""
                    vPercentage = ""
                    intDecimalPoint = 0
                    Unit_Desc = String.Empty
                End If

                ' The serial number continues from More_Page_Sno, so numbering runs on across
                ' pages instead of restarting.
                i = i + 1
                ' The quantity uses the item's own decimal places. For example, 3 decimals give
                ' "#0.000" and print 2.5 as "2.500", while 0 decimals give "#0".
                Cols_Qty = Format(VQty, IIf(intDecimalPoint = 0, "#0", "#0." & New String("0"c, intDecimalPoint)))

                ' This is the widest precision among rows printed on this page. The footer widens
                ' it to all rows before it formats Tot Qty.
                If intDecimalPoint > intDecimalPoint_Max Then
                    intDecimalPoint_Max = intDecimalPoint
                End If

                ' Each row's top is the previous row's bottom plus 2, and its cells start another
                ' 2 below, so rows are 19 units apart. A row is printed only while Text_Top stays
                ' under 15 rows (225) above Print_Ht, which leaves room for the 14-row footer
                ' zone.
                Text_Top = Rect_ItemVal2.Top + Rect_ItemVal2.Height + 2

                ' Check Condition for Print Next Page
                If Text_Top >= Print_Ht - (PC_Margin * 15) Then
                    ' Bottom continue
                    e.Graphics.DrawLine(System.Drawing.Pens.Gray, Text_Left, Print_Ht - (PC_Margin * 14), Print_Wd, Print_Ht - (PC_Margin * 14))
                    ' On a continued page, the footer line is still drawn at the footer's top, and
                    ' "Continue ..." is placed two rows above the bottom. For example, with
                    ' Print_Ht 1169, the break starts at 944, the line falls at 959, and the text
                    ' falls at 1139.
                    Text_Top = Print_Ht - (PC_Margin * 2)
                    ' Set Val for Next Page
                    Rect_Print = New Rectangle(Text_Left, Text_Top, Print_Wd, PC_Margin)
                    Print_Name = "Continue ..."
                    e.Graphics.DrawString(Print_Name, Print_Font, System.Drawing.Brushes.Black, Rect_Print, Halign_Right)
                    e.HasMorePages = True
                    ' Row D has not been printed on this page, so the next page starts with it.
                    More_Page_CurRow = D
                    ' i was already incremented for the unprinted row, so subtracting 1 makes the
                    ' next page number that row with the same serial.
                    More_Page_Sno = i - 1
                    ' Returning here skips the whole totals footer, so totals, words, messages and
                    ' signature appear only on the page that prints the last row.
                    Exit Sub
                End If

                ' Each row rebuilds its cells with the same widths as the title row, so values
                ' line up under their titles.
                Rect_ItemVal = New Rectangle(Text_Left, Text_Top + 2, Print_Wd * 0.05, PC_Margin)
                Rect_ItemVal1 = New Rectangle(Rect_ItemVal.Left + Rect_ItemVal.Width, Rect_ItemVal.Top, Print_Wd * 0.1, PC_Margin)
                Rect_ItemVal2 = New Rectangle(Rect_ItemVal1.Left + Rect_ItemVal1.Width, Rect_ItemVal1.Top, Print_Wd * X_Val, PC_Margin)
                Rect_Txt_Qty1 = New Rectangle(Rect_ItemVal2.Left + Rect_ItemVal2.Width, Rect_ItemVal2.Top, Print_Wd * 0.08, PC_Margin)

                Rect_Txt_UOM = New Rectangle(Rect_Txt_Qty1.Left + Rect_Txt_Qty1.Width, Rect_Txt_Qty1.Top, Print_Wd * Y_Val, PC_Margin)
                Rect_Txt_Rate = New Rectangle(Rect_Txt_UOM.Left + Rect_Txt_UOM.Width, Rect_Txt_UOM.Top, Print_Wd * X_Val1, PC_Margin)
                Rect_Txt_MRP = New Rectangle(Rect_Txt_Rate.Left + Rect_Txt_Rate.Width, Rect_Txt_Rate.Top, Print_Wd * Y_Val1, PC_Margin)
                Rect_Txt_Disc = New Rectangle(Rect_Txt_MRP.Left + Rect_Txt_MRP.Width, Rect_Txt_MRP.Top, Print_Wd * Y_Val1, PC_Margin)
                Rect_Txt_GST_Per = New Rectangle(Rect_Txt_Disc.Left + Rect_Txt_Disc.Width, Rect_Txt_Disc.Top, Print_Wd * 0.08, PC_Margin)

                Rect_Txt_Amount = New Rectangle(Rect_Txt_GST_Per.Left + Rect_Txt_GST_Per.Width, Rect_Txt_GST_Per.Top, Print_Wd * Rate_Width, PC_Margin)

                ' Value

                ' Sno
                e.Graphics.DrawString(CStr(i), Print_Font, System.Drawing.Brushes.Black, Rect_ItemVal, Halign_Left)
                ' Hsn Code
                e.Graphics.DrawString(vPercentage, Print_Font, System.Drawing.Brushes.Black, Rect_ItemVal1, Halign_Left)
                ' Description

                If Unit_Desc <> "" Then
                    ' The regional name is drawn in the font named by Prop_Regional_Langauge, at
                    ' the settings' language font size and in the row font's style.
                    Draw_With_Temp_Font(e.Graphics, Unit_Desc, New System.Drawing.Font(Prop_Regional_Langauge, SalesEst_Print_Ini.Language_Font_Size, Print_Font.Style), System.Drawing.Brushes.Black, Rect_ItemVal2, Halign_Left)
                Else
                    e.Graphics.DrawString(vDescription, Print_Font, System.Drawing.Brushes.Black, Rect_ItemVal2, Halign_Left)
                End If

                ' Qty - Right Align
                e.Graphics.DrawString(Cols_Qty, Print_Font, System.Drawing.Brushes.Black, Rect_Txt_Qty1, Halign_Right)

                ' MRP
                If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then
                    ' The MRP goes into the Rect_Txt_Rate cell, which sits just after the Rate
                    ' value's cell.
                    e.Graphics.DrawString(Format(Item_MRP_Rate, Format_AmtWithPaise), Print_Font, System.Drawing.Brushes.Black, Rect_Txt_Rate, Halign_Right)
                End If
                ' Rate - Right Align
                e.Graphics.DrawString(Format(Item_Rate, Format_AmtWithPaise), Print_Font, System.Drawing.Brushes.Black, Rect_Txt_UOM, Halign_Right)

                ' Disc
                If Val(Item_Disc_Perc) <> 0 Then
                    ' Zero discounts leave their cells blank, even when the header turned the
                    ' discount columns on.
                    e.Graphics.DrawString(Format(Item_Disc_Perc, Format_AmtWithPaise), Print_Font, System.Drawing.Brushes.Black, Rect_Txt_MRP, Halign_Right)
                End If

                If Val(Item_Disc_Amt) <> 0 Then
                    e.Graphics.DrawString(Format(Item_Disc_Amt, Format_AmtWithPaise), Print_Font, System.Drawing.Brushes.Black, Rect_Txt_Disc, Halign_Right)
                End If

                ' Vat Rate
                e.Graphics.DrawString(Format(Vat_Rate, Format_AmtWithPaise), Print_Font, System.Drawing.Brushes.Black, Rect_Txt_GST_Per, Halign_Right)

                ' Amount - Right Align
                e.Graphics.DrawString(Format(Item_Basic_Amt, Format_AmtWithPaise), Print_Font, System.Drawing.Brushes.Black, Rect_Txt_Amount, Halign_Right)

            Next

            ' After a loop that ran to the end, D is one past the last index (Dv_Dtl.Count), so
            ' the test below holds and printing ends.
            More_Page_CurRow = D


            ' Resetting to 0 makes the next print job start from the first detail row.
            If D >= Dv_Dtl.Count - 1 Then
                More_Page_CurRow = 0
                e.HasMorePages = False
            End If


            ' Print Line
            e.Graphics.DrawLine(System.Drawing.Pens.Gray, Text_Left, Print_Ht - (PC_Margin * 14), Print_Wd, Print_Ht - (PC_Margin * 14))

            ' The footer zone starts 14 rows (210 units) above Print_Ht. The totals column below
            ' starts at the same height.
            vHead = Print_Ht - (PC_Margin * 14)

            ' Tot Qty
            Rect_ItemVal = New Rectangle(Text_Left, vHead, Print_Wd * 0.05, PC_Margin)
            Rect_ItemVal1 = New Rectangle(Rect_ItemVal.Left + Rect_ItemVal.Width, Rect_ItemVal.Top, Print_Wd * 0.1, PC_Margin)
            Rect_ItemVal2 = New Rectangle(Rect_ItemVal1.Left + Rect_ItemVal1.Width, Rect_ItemVal1.Top, Print_Wd * X_Val, PC_Margin)
            ' The Tot Qty cell spans the description and Qty columns and is right-aligned, so the
            ' total ends under the quantities.
            Rect_ItemVal = New Rectangle(Rect_ItemVal2.Left, Rect_ItemVal2.Top, Rect_ItemVal2.Width + (Print_Wd * 0.08), PC_Margin)

            ' The scan covers every detail row, not only this page's rows, so the total uses the
            ' widest decimal count in the document.
            For Dr As Integer = 0 To Dv_Dtl.Count - 1
                Item_Row = Dv_Item.Find(Val(Dv_Dtl.Item(Dr).Item("SalEst_Item_Code").ToString & ""))
                If Item_Row >= 0 Then
                    If Val(Dv_Item.Item(Item_Row).Item("item_decimal").ToString & "") > intDecimalPoint_Max Then intDecimalPoint_Max = Val(Dv_Item.Item(Item_Row).Item("item_decimal").ToString & "")
                End If
            Next
            Print_Font = New System.Drawing.Font(Fon_Name, 8, System.Drawing.FontStyle.Bold)
            ' For example, items with 0 and 2 decimals give "#0.00", so a total quantity of 5
            ' prints "Tot Qty : 5.00".
            e.Graphics.DrawString("Tot Qty : " & Format(Prn_Tot_Qty, IIf(intDecimalPoint_Max = 0, "#0", "#0." & New String("0"c, intDecimalPoint_Max))), Print_Font, System.Drawing.Brushes.Black, Rect_ItemVal, Halign_Right)

            Print_Font = New System.Drawing.Font(Fon_Name, 8, System.Drawing.FontStyle.Regular)

            ' Sub Total 
            Rect_Txt_Val = New Rectangle(Print_Wd * 0.7, Print_Ht - (PC_Margin * 14), Print_Wd * 0.3, PC_Margin)
            ' The totals occupy the right 30% of the width, split into equal halves for the label
            ' and the value.
            Rect_Txt_Val1 = New Rectangle(Rect_Txt_Val.Left, Rect_Txt_Val.Top, Rect_Txt_Val.Width * 0.5, PC_Margin)
            Rect_Txt_Val2 = New Rectangle(Rect_Txt_Val1.Left + Rect_Txt_Val1.Width, Rect_Txt_Val1.Top, Rect_Txt_Val.Width * 0.5, PC_Margin)
            e.Graphics.DrawString("Total :", Print_Font, System.Drawing.Brushes.Black, Rect_Txt_Val1, Halign_Right)
            Print_Font = New System.Drawing.Font(Fon_Name, 8, System.Drawing.FontStyle.Bold)
            ' This matches the per-row tax removal done in basic-amount mode. It subtracts the
            ' tax of every such row from the header basic amount.
            If Prop_Print_A4_BasicAmt = 1 Then
                For Dr As Integer = 0 To Dv_Dtl.Count - 1
                    ' Rows with formula id 13 keep their tax inside the subtotal, the same as the
                    ' rows the item loop left unchanged.
                    If Val(Dv_Dtl.Item(Dr).Item("SalEst_Formula_Id").ToString & "") <> 13 Then VBasic_Amt = VBasic_Amt - Val(Dv_Dtl.Item(Dr).Item("SalEst_Vat_Amt").ToString() & "")
                Next
            End If
            e.Graphics.DrawString(Format(VBasic_Amt, Format_AmtWithPaise), Print_Font, System.Drawing.Brushes.Black, Rect_Txt_Val2, Halign_Right)


            Print_Font = New System.Drawing.Font(Fon_Name, 8, System.Drawing.FontStyle.Regular)
            ' DisLine counts the optional discount rows, and the bottom line position below moves
            ' down by one row for each.
            Dim DisLine As Integer = 0

            ' Item Discount
            If Val(VItem_Disc_Amt) <> 0 Then

                DisLine = DisLine + 1
                ' Each totals row is placed one row below the previous label cell, so when a
                ' discount is zero its row is skipped without leaving a gap.
                Rect_Txt_Val = New Rectangle(Print_Wd * 0.7, Rect_Txt_Val1.Top + Rect_Txt_Val1.Height, Print_Wd * 0.3, PC_Margin)
                Rect_Txt_Val1 = New Rectangle(Rect_Txt_Val.Left, Rect_Txt_Val.Top, Rect_Txt_Val.Width * 0.5, PC_Margin)
                Rect_Txt_Val2 = New Rectangle(Rect_Txt_Val1.Left + Rect_Txt_Val1.Width, Rect_Txt_Val1.Top, Rect_Txt_Val.Width * 0.5, PC_Margin)
                e.Graphics.DrawString("(-) Item Dis :", Print_Font, System.Drawing.Brushes.Black, Rect_Txt_Val1, Halign_Right)
                Print_Font = New System.Drawing.Font(Fon_Name, 8, System.Drawing.FontStyle.Bold)
                e.Graphics.DrawString(Format(VItem_Disc_Amt, Format_AmtWithPaise), Print_Font, System.Drawing.Brushes.Black, Rect_Txt_Val2, Halign_Right)

                Print_Font = New System.Drawing.Font(Fon_Name, 8, System.Drawing.FontStyle.Regular)

            End If

            ' Cash Discount
            If Val(VCash_Disc1_Amt) <> 0 Then

                DisLine = DisLine + 1
                Rect_Txt_Val = New Rectangle(Print_Wd * 0.7, Rect_Txt_Val1.Top + Rect_Txt_Val1.Height, Print_Wd * 0.3, PC_Margin)
                Rect_Txt_Val1 = New Rectangle(Rect_Txt_Val.Left, Rect_Txt_Val.Top, Rect_Txt_Val.Width * 0.5, PC_Margin)
                Rect_Txt_Val2 = New Rectangle(Rect_Txt_Val1.Left + Rect_Txt_Val1.Width, Rect_Txt_Val1.Top, Rect_Txt_Val.Width * 0.5, PC_Margin)
                e.Graphics.DrawString("(-) Cash Dis :", Print_Font, System.Drawing.Brushes.Black, Rect_Txt_Val1, Halign_Right)
                Print_Font = New System.Drawing.Font(Fon_Name, 8, System.Drawing.FontStyle.Bold)
                e.Graphics.DrawString(Format(VCash_Disc1_Amt, Format_AmtWithPaise), Print_Font, System.Drawing.Brushes.Black, Rect_Txt_Val2, Halign_Right)

                Print_Font = New System.Drawing.Font(Fon_Name, 8, System.Drawing.FontStyle.Regular)

            End If

            'Vat 
            Rect_Txt_Val = New Rectangle(Print_Wd * 0.7, Rect_Txt_Val1.Top + Rect_Txt_Val1.Height, Print_Wd * 0.3, PC_Margin)
            Rect_Txt_Val1 = New Rectangle(Rect_Txt_Val.Left, Rect_Txt_Val.Top, Rect_Txt_Val.Width * 0.5, PC_Margin)
            Rect_Txt_Val2 = New Rectangle(Rect_Txt_Val1.Left + Rect_Txt_Val1.Width, Rect_Txt_Val1.Top, Rect_Txt_Val.Width * 0.5, PC_Margin)

            Tax_Name = ""
            Tax_Name = "Tax :"
            ' The label becomes "(+) Tax :" in basic-amount mode or when the first detail row's
            ' formula id is 13. Otherwise it is "Incl Tax :". Only the first row is checked, so
            ' mixed formulas all get the label chosen from that row.
            If Prop_Print_A4_BasicAmt = 1 Or Val(Dv_Dtl.Item(0).Item("SalEst_Formula_Id").ToString & "") = 13 Then
                Tax_Name = "(+) " & Tax_Name
            Else
                Tax_Name = "Incl " & Tax_Name
            End If


            e.Graphics.DrawString(Tax_Name, Print_Font, System.Drawing.Brushes.Black, Rect_Txt_Val1, Halign_Right)
            Print_Font = New System.Drawing.Font(Fon_Name, 8, System.Drawing.FontStyle.Bold)
            ' The tax figure is the header's total VAT, printed as stored whichever label is
            ' chosen.
            e.Graphics.DrawString(Format(VSalTax_Amt, Format_AmtWithPaise), Print_Font, System.Drawing.Brushes.Black, Rect_Txt_Val2, Halign_Right)

            Print_Font = New System.Drawing.Font(Fon_Name, 8, System.Drawing.FontStyle.Regular)

            ' R-off
            Rect_Txt_Val = New Rectangle(Print_Wd * 0.7, Rect_Txt_Val1.Top + Rect_Txt_Val1.Height, Print_Wd * 0.3, PC_Margin)
            Rect_Txt_Val1 = New Rectangle(Rect_Txt_Val.Left, Rect_Txt_Val.Top, Rect_Txt_Val.Width * 0.5, PC_Margin)
            Rect_Txt_Val2 = New Rectangle(Rect_Txt_Val1.Left + Rect_Txt_Val1.Width, Rect_Txt_Val1.Top, Rect_Txt_Val.Width * 0.5, PC_Margin)
            e.Graphics.DrawString("Round Off :", Print_Font, System.Drawing.Brushes.Black, Rect_Txt_Val1, Halign_Right)

            Print_Font = New System.Drawing.Font(Fon_Name, 8, System.Drawing.FontStyle.Bold)
            e.Graphics.DrawString(Format(VRoff, Format_AmtWithPaise), Print_Font, System.Drawing.Brushes.Black, Rect_Txt_Val2, Halign_Right)

            Print_Font = New System.Drawing.Font(Fon_Name, 8, System.Drawing.FontStyle.Regular)

            ' Amount to word
            Cls_Amt_2_Wrd = New Cls_Amount_2_Words

            ' The amount in words uses the left 70% and is two rows tall, starting at the Round
            ' Off row's top, so it sits beside both the Round Off and Net Amount rows.
            Rect_Txt_Val = New Rectangle(Text_Left, Rect_Txt_Val1.Top, Print_Wd * 0.7, PC_Margin * 2)
            e.Graphics.DrawString(Cls_Amt_2_Wrd.ConvertNumberToWords(CStr(VNet_Value), False), Print_Font, System.Drawing.Brushes.Black, Rect_Txt_Val, Halign_Left)

            ' Net Amount
            Rect_Txt_Val = New Rectangle(Print_Wd * 0.7, Rect_Txt_Val1.Top + Rect_Txt_Val1.Height, Print_Wd * 0.3, PC_Margin)
            Rect_Txt_Val1 = New Rectangle(Rect_Txt_Val.Left, Rect_Txt_Val.Top, Rect_Txt_Val.Width * 0.5, PC_Margin)
            Rect_Txt_Val2 = New Rectangle(Rect_Txt_Val1.Left + Rect_Txt_Val1.Width, Rect_Txt_Val1.Top, Rect_Txt_Val.Width * 0.5, PC_Margin)
            e.Graphics.DrawString("Net Amount :", Print_Font, System.Drawing.Brushes.Black, Rect_Txt_Val1, Halign_Right)
            ' The net amount is drawn in 10-point bold, larger than the other totals.
            Print_Font = New System.Drawing.Font(Fon_Name, 10, System.Drawing.FontStyle.Bold)
            e.Graphics.DrawString(Format(VNet_Value, Format_AmtWithPaise), Print_Font, System.Drawing.Brushes.Black, Rect_Txt_Val2, Halign_Right)

            ' Bottom Line
            Print_Font = New System.Drawing.Font(Fon_Name, 8, System.Drawing.FontStyle.Regular)

            ' This line uses the printable height Print_Ht. Each discount line printed pushes it one row
            ' lower. In portrait with DisLine 0, the Net Amount row ends 10 rows above the bottom,
            ' which is exactly where this line falls.
            Text_Top = Print_Ht - PC_Margin * (10 - DisLine)

            ' For example, with Print_Ht 1169 and one discount row, the line falls at 1169 - 15*9
            ' = 1034.
            e.Graphics.DrawLine(System.Drawing.Pens.Gray, Text_Left, Text_Top, Print_Wd, Text_Top)

            ' Message
            Text_Top = Text_Top + PC_Margin
            Rect_Print = New Rectangle(Text_Left, Text_Top, Print_Wd, PC_Margin)
            ' The three message lines come straight from the settings, one row each below the
            ' bottom line. Empty messages still take their rows.
            Print_Name = SalesEst_Print_Ini.Message_1
            e.Graphics.DrawString(Print_Name, Print_Font, System.Drawing.Brushes.Black, Rect_Print, Halign_Left)

            Text_Top = Text_Top + PC_Margin
            Rect_Print = New Rectangle(Text_Left, Text_Top, Print_Wd, PC_Margin)
            Print_Name = SalesEst_Print_Ini.Message_2
            e.Graphics.DrawString(Print_Name, Print_Font, System.Drawing.Brushes.Black, Rect_Print, Halign_Left)

            Text_Top = Text_Top + PC_Margin
            Rect_Print = New Rectangle(Text_Left, Text_Top, Print_Wd, PC_Margin)
            Print_Name = SalesEst_Print_Ini.Message_3
            e.Graphics.DrawString(Print_Name, Print_Font, System.Drawing.Brushes.Black, Rect_Print, Halign_Left)

            ' Sign
            Print_Name = "Authorised Signatory"
            ' The signatory text reuses the third message's rectangle, so it sits right-aligned on
            ' the same row.
            e.Graphics.DrawString(Print_Name, Print_Font, System.Drawing.Brushes.Black, Rect_Print, Halign_Right)

            ' The loop runs from 0 to Bottom_Skip inclusive, so it adds Bottom_Skip + 1 rows. For
            ' example, 2 adds 45 units, and a negative value adds none.
            For skip As Integer = 0 To SalesEst_Print_Ini.Bottom_Skip
                Text_Top = Text_Top + PC_Margin
            Next

            ' Drawing an empty string leaves nothing visible at the final position.
            e.Graphics.DrawString("", Print_Font, System.Drawing.Brushes.Black, Text_Left, Text_Top)
            ' PC_Height records the page's final extent, one row below the last position reached.
            PC_Height = Text_Top + PC_Margin

        Catch ex As Exception
            ' Any failure while drawing is shown as a critical message. HasMorePages is only set
            ' to True right before the continued-page return, so an error ends the job after this
            ' page.
            ShowErrorMsg("Printing", "Print_PrintPage_Sales_Estimate_WinPrint_Job_07", ex, "", MsgBoxStyle.Critical)
        Finally
        End Try

    End Sub

#End Region


#End Region


#End Region


End Class
