' Draws one page of a sales tax invoice for the PrintPage event. The page has a header from
' Sales_Print_Ini and the company properties, customer and invoice blocks side by side, an item
' table from Dv_Dtl with lookups into Dv_Batch, Dv_Variant and Dv_Item, and a footer of totals.
' Body and footer positions come from the page size and a fixed 15-unit row height, with the
' height halved when Prop_Print_A4Cut_Sheet is set. When rows or the bill note would reach the
' footer zone, the page ends with "Continue ...", saves the resume row and serial in
' More_Page_CurRow and More_Page_Sno, sets HasMorePages and returns, so the next call redraws the
' header and resumes from that row. Only the page that finishes the rows draws the footer.
Imports Mibevan.Bp_Enum
Imports Mibevan.Mod_Print_Common
Imports Mibevan.Mod_Common_Methods
Imports Mibevan.Mod_EnumTypes
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports System.IO.Ports
Imports Newtonsoft.Json
Imports System.Data.SqlClient
Imports Newtonsoft.Json.Linq
Imports Microsoft.Office.Interop

Partial Public Class Cls_Print

    '-------------------------------------------------------------------
    ' Print_PrintPage_Sales_WinPrint_Job_33
    '-------------------------------------------------------------------

    Private Sub Print_PrintPage_Sales_WinPrint_Job_33(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        ' Orientation is read from the document's default page settings. It decides where the page
        ' height comes from and whether the narrower landscape cut-sheet column mix is used.
        Dim Is_Landscape As Boolean = CType(sender, PrintDocument).DefaultPageSettings.Landscape
        Dim Strval, Bat, Var As String
        Dim Str1 As String
        Dim Str2 As String
        Dim Str3 As String
        Dim Itm_Mtr_Cnf_Id As Integer
        Dim Sell_Rate As Double
        Dim Str As String
        Dim i, J, ind As Integer
        Dim a4printpos As Integer
        Dim ItmCode As Long
        Dim Qty, Mtr, Free As Double
        Dim Rate As Double
        Dim Cds_Perc As Double
        Dim Cds_Amt As Double
        Dim Csc_Perc As Double
        Dim Csc_Amt As Double
        Dim Gross, Packing As Double
        Dim pf As Double
        Dim Vat_Perc, Vat_Amt, Item_Net_Amt As Double
        Dim TNP As String = String.Empty

        'ProQty data
        Dim Pqty As Double
        Dim Oqty As Double

        ' Starts as the margin-bounds width; every table column and right-hand footer block below
        ' is a fraction of this value.
        Dim A4_Width As Integer = e.MarginBounds.Width
        Dim A4_Height As Integer
        Dim sSql As String
        Dim Ser_ItemName As String
        Dim Item_Hsn_Code As String
        Dim Qty_Item_Dec As Integer
        ' Holds the largest item_decimal among the rows printed on this page, and that sets how
        ' many decimals the footer Tot Qty figure shows.
        Dim Total_Qty_Item_Dec As Integer = 0

        'Print 33
        Dim D_TopMargin As Integer = 0
        ' Body and footer columns all start at D_LeftMargin, which stays 0, so the table is laid
        ' out from the left edge of the printable area.
        Dim D_LeftMargin As Integer = 0

        ' Single row pitch for the whole page; the footer zone, the page-break threshold and the
        ' message block are all counted in multiples of it, so changing it moves every footer
        ' position.
        Dim Item_Row_Height As Integer = 15
        Dim Row_Height_Head As Integer = Item_Row_Height
        Dim Row_Height_Item As Integer = Item_Row_Height
        Dim Row_Height_Foot As Integer = Item_Row_Height

        Dim Col_Width_Array, Col_APerc_Array As Array

        Dim F_S As New System.Drawing.StringFormat
        Dim F_F As New System.Drawing.StringFormat
        Dim F_C As New System.Drawing.StringFormat
        Dim R As New Rectangle
        Dim p1 As New Pen(Color.Gray, 1)
        Dim R0, R1, R2, R3, R4, R5, R6, R7, R8, R9, R20, R21 As New Rectangle

        Dim Font_Family As String = "Verdana"
        Dim Font_A, Font_BillNo As Font

        Dim PS_Ra As Double = 1
        If Prop_Print_A4Cut_Sheet = True Then PS_Ra = 0.5
        ' Cut-sheet mode uses half the paper height. With a paper height of 1169, CInt(584.5)
        ' gives 584, because CInt rounds halves to even.
        A4_Height = CInt(CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Height * PS_Ra)

        ' In landscape the halving moves to the width, and the height comes from the margin bounds
        ' rather than the paper size, so a landscape cut sheet prints in the left half of the
        ' page.
        If Is_Landscape = True Then
            A4_Width = CInt(e.MarginBounds.Width * PS_Ra)
            A4_Height = e.MarginBounds.Height
        End If

        ' Prn_Font, Prn_Font_Size and Prn_Font_Bold are scratch values that only the optional bill
        ' number fonts use.
        Dim Prn_Font As String = Font_Family
        Dim Prn_Font_Size As Integer = 8
        Dim Prn_Font_Bold As Boolean = False

        ' F_S, F_F and F_C are the left, right and centred formats used by every DrawString; all
        ' three centre vertically, so text sits mid-row whatever its font size.
        F_S.Alignment = StringAlignment.Near
        F_S.LineAlignment = StringAlignment.Center

        F_F.Alignment = StringAlignment.Far
        F_F.LineAlignment = StringAlignment.Center

        F_C.Alignment = StringAlignment.Center
        F_C.LineAlignment = StringAlignment.Center
        Dim Font_Underline As FontStyle
        Try
            Fill_Printpage_White(sender, e)

            Dim strTxt As String
            Dim obj_Nw As Cls_Amount_2_Words

            '-----------------------IMAGE--------------------------
            Dim bitMap As Image
            ' An empty Image path skips the logo. A zero width stretches the image from Image_Left
            ' to the right edge and a zero height uses 50; the bitmap is disposed right after
            ' drawing so the image file is not kept open.
            If Sales_Print_Ini.Image <> String.Empty Then
                bitMap = Image.FromFile(Sales_Print_Ini.Image)
                R = New Rectangle(Sales_Print_Ini.Image_Left, Sales_Print_Ini.Image_Top, IIf(Sales_Print_Ini.Image_Width <> 0, Sales_Print_Ini.Image_Width, A4_Width - Sales_Print_Ini.Image_Left), IIf(Sales_Print_Ini.Image_Height <> 0, Sales_Print_Ini.Image_Height, 50))
                e.Graphics.DrawImage(bitMap, R)
                bitMap.Dispose()
            End If

            '-----------------------COMP.NAME--------------------------
            strTxt = ""
            strTxt = Prop_CompName
            ' A CompName_Top of -999 blanks the company name; the rectangle is still built and an
            ' empty string is drawn.
            If Sales_Print_Ini.CompName_Top = -999 Then strTxt = ""

            ' Each header line is bold unless its *_Font_Bold setting is 0, in which case the font
            ' is rebuilt as regular.
            Font_A = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompName_Font_Bold = 0 Then Font_A = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Regular)

            ' A zero width is replaced by the space up to the right edge and written back into
            ' Sales_Print_Ini, so later pages read the computed width rather than 0.
            If Sales_Print_Ini.CompName_Width = 0 Then Sales_Print_Ini.CompName_Width = A4_Width - Sales_Print_Ini.CompName_Left
            R = New Rectangle(Sales_Print_Ini.CompName_Left, Sales_Print_Ini.CompName_Top, Sales_Print_Ini.CompName_Width, Sales_Print_Ini.CompName_Height)

            ' Only the first letter of the align setting counts, case-insensitively: L gives left,
            ' R gives right, and anything else, including an empty value, centres the text.
            If Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(strTxt, Font_A, Brushes.Black, R, F_S)
            ElseIf Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(strTxt, Font_A, Brushes.Black, R, F_F)
            Else
                e.Graphics.DrawString(strTxt, Font_A, Brushes.Black, R, F_C)
            End If

            '-----------------------COMP.ADDR1--------------------------
            Font_A = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr1_Font_Bold = 0 Then Font_A = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular)

            strTxt = Prop_CompAddr
            If Sales_Print_Ini.CompAddr1_Width = 0 Then Sales_Print_Ini.CompAddr1_Width = A4_Width - Sales_Print_Ini.CompAddr1_Left
            R = New Rectangle(Sales_Print_Ini.CompAddr1_Left, Sales_Print_Ini.CompAddr1_Top, Sales_Print_Ini.CompAddr1_Width, Sales_Print_Ini.CompAddr1_Height)
            If Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(strTxt, Font_A, Brushes.Black, R, F_S)
            ElseIf Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(strTxt, Font_A, Brushes.Black, R, F_F)
            Else
                e.Graphics.DrawString(strTxt, Font_A, Brushes.Black, R, F_C)
            End If

            '-----------------------COMP.ADDR2--------------------------
            Font_A = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr2_Font_Bold = 0 Then Font_A = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular)

            ' Place, city and pin are each trimmed and joined with single spaces; an empty part
            ' still leaves its separating space.
            strTxt = Prop_CompPlace.Trim & " " & Prop_CompCity.Trim & " " & Prop_CompPin.Trim
            If Sales_Print_Ini.CompAddr2_Width = 0 Then Sales_Print_Ini.CompAddr2_Width = A4_Width - Sales_Print_Ini.CompAddr2_Left
            R = New Rectangle(Sales_Print_Ini.CompAddr2_Left, Sales_Print_Ini.CompAddr2_Top, Sales_Print_Ini.CompAddr2_Width, Sales_Print_Ini.CompAddr2_Height)
            If Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(strTxt, Font_A, Brushes.Black, R, F_S)
            ElseIf Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(strTxt, Font_A, Brushes.Black, R, F_F)
            Else
                e.Graphics.DrawString(strTxt, Font_A, Brushes.Black, R, F_C)
            End If

            '-----------------------GST IN--------------------------
            D_LeftMargin = 0
            ' The GSTin/phone row is placed one row below the top of the second address line,
            ' whose rectangle is still in R, so this row follows CompAddr2_Top.
            D_TopMargin = R.Y
            ' GSTin and phone use regular 8pt Verdana whatever the header settings say.
            Font_A = New Font(Font_Family, 8, FontStyle.Regular)
            strTxt = "GSTin : " & Prop_CompTin.Trim
            ' The tax number line needs both a non-empty Prop_CompTin and Prop_Print_Vat_Details;
            ' otherwise an empty string is drawn in its place.
            If Prop_CompTin.Trim = "" Then
                strTxt = ""
            End If

            'Print Company Tin
            If Prop_Print_Vat_Details = False Then strTxt = ""
            D_TopMargin = D_TopMargin + Row_Height_Head
            R = New Rectangle(D_LeftMargin, D_TopMargin, A4_Width, Row_Height_Head)
            e.Graphics.DrawString(strTxt, Font_A, Brushes.Black, R, F_S)

            strTxt = "Ph " & Prop_CompPhone.Trim
            If Prop_CompPhone.Trim = "" Then
                strTxt = ""
            End If
            ' The phone reuses the GSTin rectangle but is right-aligned, so both share one row at
            ' opposite edges.
            e.Graphics.DrawString(strTxt, Font_A, Brushes.Black, R, F_F)

            '------------Tax Invoice-------------------
            D_TopMargin = D_TopMargin + Row_Height_Head
            strTxt = "Tax Invoice"
            ' The (Duplicate) suffix needs both Prop_Duplicate and a Prop_Print_A4_Duplicate whose
            ' numeric value is 1.
            If Prop_Duplicate = True And Val(Prop_Print_A4_Duplicate) = 1 Then strTxt = strTxt & " (Duplicate)"
            R = New Rectangle(D_LeftMargin, D_TopMargin, A4_Width, Row_Height_Head)
            e.Graphics.DrawString(strTxt, New Font(Font_Family, 10, FontStyle.Bold), Brushes.Black, R, F_C)

            '-------Dot Lines
            D_TopMargin = D_TopMargin + Row_Height_Head
            ' Two row steps leave one blank row between the title and the dividing line.
            D_TopMargin = D_TopMargin + Row_Height_Head
            e.Graphics.DrawLine(Pens.Gray, D_LeftMargin, D_TopMargin, A4_Width, D_TopMargin)

            '' _________________________Customer Details_________________________________

            '---------------------Customer Details------head -------------
            R = New Rectangle(D_LeftMargin, D_TopMargin, A4_Width * 0.6, Row_Height_Head)

            p1.DashStyle = DashStyle.Solid : p1.Color = Color.Black
            ' The band is filled through p1's brush, so p1.Color must be black just before; the
            ' title is then drawn in white on it. R keeps this 60%-wide band until the Invoice
            ' Details band is built from its right edge.
            e.Graphics.FillRectangle(p1.Brush, R)
            strTxt = "Customer Details"
            e.Graphics.DrawString(strTxt, Font_A, Brushes.White, R, F_S)

            ' The extra 3 units separate the band from the first label row.
            D_TopMargin = D_TopMargin + (Row_Height_Head + 3)

            '----------------------------------------------------------------------
            'Name ad value

            R1 = New Rectangle(D_LeftMargin, D_TopMargin, A4_Width * 0.6, Row_Height_Head)
            ' Each customer row splits the 60% block into 20% label (R2) and 80% value (R3); both
            ' then step down one row height for each field.
            R2 = New Rectangle(R1.Left, R1.Top, R1.Width * 0.2, R1.Height)
            strTxt = "Name"
            Font_A = New Font(Font_Family, 8, FontStyle.Regular)
            e.Graphics.DrawString(strTxt, Font_A, Brushes.Black, R2, F_S)

            ' With no customer row, the labels print without values and R3 is never positioned;
            ' every customer value below sits under the same Count check.
            If Dv_Cust.Count > 0 Then
                R3 = New Rectangle(R2.Left + R2.Width, R2.Top, R1.Width * 0.8, R2.Height)
                strTxt = Dv_Cust(0).Item("Cust_Name").ToString()
                Font_A = New Font(Font_Family, 8, FontStyle.Bold)
                e.Graphics.DrawString(strTxt, Font_A, Brushes.Black, R3, F_S)
            End If

            '__________________________Address______________________
            R2 = New Rectangle(R2.Left, R2.Top + R2.Height, R2.Width, R2.Height)
            strTxt = "Address"
            Font_A = New Font(Font_Family, 8, FontStyle.Regular)
            e.Graphics.DrawString(strTxt, Font_A, Brushes.Black, R2, F_S)

            '' For R3 => addr
            If Dv_Cust.Count > 0 Then
                R3 = New Rectangle(R3.Left, R3.Top + R3.Height, R3.Width, R3.Height)
                strTxt = Dv_Cust(0).Item("Cust_Address_1").ToString()
                Font_A = New Font(Font_Family, 8, FontStyle.Bold)
                e.Graphics.DrawString(strTxt, Font_A, Brushes.Black, R3, F_S)
            End If

            If Dv_Cust.Count > 0 Then
                If Dv_Cust(0).Item("Cust_Address_2").ToString() <> String.Empty Then
                    R2 = New Rectangle(R2.Left, R2.Top + R2.Height, R2.Width, R2.Height)
                    strTxt = ""
                    Font_A = New Font(Font_Family, 8, FontStyle.Regular)
                    e.Graphics.DrawString(strTxt, Font_A, Brushes.Black, R2, F_S)

                    '' For R3 => addr
                    R3 = New Rectangle(R3.Left, R3.Top + R3.Height, R3.Width, R3.Height)
                    strTxt = Dv_Cust(0).Item("Cust_Address_2").ToString()
                    Font_A = New Font(Font_Family, 8, FontStyle.Bold)
                    e.Graphics.DrawString(strTxt, Font_A, Brushes.Black, R3, F_S)
                End If

                If Dv_Cust(0).Item("Cust_Address_3").ToString() <> String.Empty Then
                    R2 = New Rectangle(R2.Left, R2.Top + R2.Height, R2.Width, R2.Height)
                    strTxt = ""
                    Font_A = New Font(Font_Family, 8, FontStyle.Regular)
                    e.Graphics.DrawString(strTxt, Font_A, Brushes.Black, R2, F_S)

                    '' For R3 => addr
                    R3 = New Rectangle(R3.Left, R3.Top + R3.Height, R3.Width, R3.Height)
                    strTxt = Dv_Cust(0).Item("Cust_Address_3").ToString()
                    Font_A = New Font(Font_Family, 8, FontStyle.Bold)
                    e.Graphics.DrawString(strTxt, Font_A, Brushes.Black, R3, F_S)
                End If

            End If

            '__________________________Place______________________

            R2 = New Rectangle(R2.Left, R2.Top + R2.Height, R2.Width, R2.Height)
            strTxt = "Place"
            Font_A = New Font(Font_Family, 8, FontStyle.Regular)
            e.Graphics.DrawString(strTxt, Font_A, Brushes.Black, R2, F_S)

            If Dv_Cust.Count > 0 Then
                R3 = New Rectangle(R3.Left, R3.Top + R3.Height, R3.Width, R3.Height)
                strTxt = Dv_Cust(0).Item("Cust_Place").ToString()
                Font_A = New Font(Font_Family, 8, FontStyle.Bold)
                e.Graphics.DrawString(strTxt, Font_A, Brushes.Black, R3, F_S)
            End If

            '__________________________City______________________

            R2 = New Rectangle(R2.Left, R2.Top + R2.Height, R2.Width, R2.Height)
            strTxt = "City"
            Font_A = New Font(Font_Family, 8, FontStyle.Regular)
            e.Graphics.DrawString(strTxt, Font_A, Brushes.Black, R2, F_S)

            If Dv_Cust.Count > 0 Then
                R3 = New Rectangle(R3.Left, R3.Top + R3.Height, R3.Width, R3.Height)
                strTxt = Dv_Cust(0).Item("Cust_City").ToString()
                ' The pin code is added after a comma only when present, e.g. city X with pin
                ' 123456 prints as "X, 123456".
                If Dv_Cust(0).Item("Cust_PinCode").ToString() <> String.Empty Then
                    strTxt = strTxt & ", " & Dv_Cust(0).Item("Cust_PinCode").ToString()
                End If
                Font_A = New Font(Font_Family, 8, FontStyle.Bold)
                e.Graphics.DrawString(strTxt, Font_A, Brushes.Black, R3, F_S)
            End If

            '__________________________Phone______________________

            R2 = New Rectangle(R2.Left, R2.Top + R2.Height, R2.Width, R2.Height)
            strTxt = "Phone"
            Font_A = New Font(Font_Family, 8, FontStyle.Regular)
            e.Graphics.DrawString(strTxt, Font_A, Brushes.Black, R2, F_S)

            If Dv_Cust.Count > 0 Then
                R3 = New Rectangle(R3.Left, R3.Top + R3.Height, R3.Width, R3.Height)
                strTxt = Dv_Cust(0).Item("Cust_Mobile").ToString()
                Font_A = New Font(Font_Family, 8, FontStyle.Bold)
                e.Graphics.DrawString(strTxt, Font_A, Brushes.Black, R3, F_S)
            End If


            '' For R3 => Gst
            If Dv_Cust.Count > 0 Then
                ' A Gst row appears only for customers with a GST number, so the customer block is
                ' five to eight rows tall.
                If Dv_Cust(0).Item("Cust_Gst_Number").ToString() <> String.Empty Then
                    R2 = New Rectangle(R2.Left, R2.Top + R2.Height, R2.Width, R2.Height)
                    strTxt = "Gst"
                    Font_A = New Font(Font_Family, 8, FontStyle.Regular)
                    e.Graphics.DrawString(strTxt, Font_A, Brushes.Black, R2, F_S)

                    R3 = New Rectangle(R3.Left, R3.Top + R3.Height, R3.Width, R3.Height)
                    strTxt = Dv_Cust(0).Item("Cust_Gst_Number").ToString()
                    Font_A = New Font(Font_Family, 8, FontStyle.Bold)
                    e.Graphics.DrawString(strTxt, Font_A, Brushes.Black, R3, F_S)
                End If
            End If

            '-----------------------Invoice	Details	--------------------------
            D_TopMargin = R2.Top + R2.Height + 3

            ' The Invoice Details band starts at the customer band's right edge and fills the rest
            ' of the width, filled black the same way.
            R = New Rectangle(R.Left + R.Width, R.Top, A4_Width - R.Width, R.Height)
            'Row header 
            p1.DashStyle = DashStyle.Solid : p1.Color = Color.Black
            e.Graphics.FillRectangle(p1.Brush, R)
            strTxt = "Invoice Details"
            Font_A = New Font(Font_Family, 8, FontStyle.Regular)
            e.Graphics.DrawString(strTxt, Font_A, Brushes.White, R, F_F)

            '----------------------------------------------------------------------
            'Name ad value
            R1 = New Rectangle(R1.Left + R1.Width, R1.Top, A4_Width - R1.Width, R1.Height)
            ' Label and value split the invoice block 55/45, swapped to 45/55 on landscape cut
            ' sheets where the block is narrower; both sides are right-aligned.
            R2 = New Rectangle(R1.Left, R1.Top, R1.Width * 0.55, R1.Height)
            If Is_Landscape And Prop_Print_A4Cut_Sheet Then R2 = New Rectangle(R1.Left, R1.Top, R1.Width * 0.45, R1.Height)
            strTxt = "Date"
            Font_A = New Font(Font_Family, 8, FontStyle.Regular)
            e.Graphics.DrawString(strTxt, Font_A, Brushes.Black, R2, F_F)

            R3 = New Rectangle(R2.Left + R2.Width, R2.Top, R1.Width * 0.45, R2.Height)
            If Is_Landscape And Prop_Print_A4Cut_Sheet Then R3 = New Rectangle(R2.Left + R2.Width, R2.Top, R1.Width * 0.55, R2.Height)
            ' The date prints as day/month/four-digit year.
            strTxt = Format(Dv_Head.Item(0).Item("Bill_Date"), "dd/MM/yyyy")
            Font_A = New Font(Font_Family, 8, FontStyle.Bold)
            e.Graphics.DrawString(strTxt, Font_A, Brushes.Black, R3, F_F)

            '-------------Bill No
            R2 = New Rectangle(R2.Left, R2.Top + R2.Height, R2.Width, R2.Height)
            strTxt = "Number"
            Font_A = New Font(Font_Family, 8, FontStyle.Regular)
            e.Graphics.DrawString(strTxt, Font_A, Brushes.Black, R2, F_F)

            R3 = New Rectangle(R3.Left, R3.Top + R3.Height, R3.Width, R3.Height)
            strTxt = Dv_Head.Item(0).Item("Bill_Ref_No").ToString
            Font_A = New Font(Font_Family, 8, FontStyle.Bold)
            ' The bill number font defaults to 8pt bold Verdana. When Print_Head_BillNo is
            ' enabled, its font name, size and bold flag replace that font; an empty name falls
            ' back to Verdana and a size of 0 or less falls back to 8.
            With Sales_Print_Ini
                Font_BillNo = Font_A
                If Val(.Print_Head_BillNo(.Print)) = 1 Then
                    Prn_Font = .Print_Head_BillNo(.FontName)
                    If Prn_Font = String.Empty Then Prn_Font = Font_Family
                    Prn_Font_Size = Val(.Print_Head_BillNo(.FontSize))
                    If Prn_Font_Size <= 0 Then Prn_Font_Size = 8
                    Prn_Font_Bold = Not (Val(.Print_Head_BillNo(.FontBold)) = 0)
                    Font_Underline = FontStyle.Regular
                    If Prn_Font_Bold = True Then Font_Underline = FontStyle.Bold
                    Font_BillNo = New Font(Prn_Font, Prn_Font_Size, Font_Underline)
                End If

                ' Print_Head_CtrBillNo is checked second, so when both are enabled it wins for
                ' both text and font. Its text joins the counter code and bill ref with a slash,
                ' e.g. C2 and 145 give C2/145.
                If Val(.Print_Head_CtrBillNo(.Print)) = 1 Then
                    strTxt = Trim(Dv_Head.Item(0).Item("Ctr_Code").ToString()) & "/" & Trim(Dv_Head.Item(0).Item("Bill_Ref_No").ToString())
                    Prn_Font = .Print_Head_CtrBillNo(.FontName)
                    If Prn_Font = String.Empty Then Prn_Font = Font_Family
                    Prn_Font_Size = Val(.Print_Head_CtrBillNo(.FontSize))
                    If Prn_Font_Size <= 0 Then Prn_Font_Size = 8
                    Prn_Font_Bold = Not (Val(.Print_Head_CtrBillNo(.FontBold)) = 0)
                    Font_Underline = FontStyle.Regular
                    If Prn_Font_Bold = True Then Font_Underline = FontStyle.Bold
                    Font_BillNo = New Font(Prn_Font, Prn_Font_Size, Font_Underline)
                End If

            End With
            Font_A = New Font(Font_Family, 8, FontStyle.Regular)
            e.Graphics.DrawString(strTxt, Font_BillNo, Brushes.Black, R3, F_F)


            '-----------------------amount--------------------------

            R2 = New Rectangle(R2.Left, R2.Top + R2.Height, R2.Width, R2.Height)
            strTxt = "Amount"
            Font_A = New Font(Font_Family, 8, FontStyle.Regular)
            e.Graphics.DrawString(strTxt, Font_A, Brushes.Black, R2, F_F)

            R3 = New Rectangle(R3.Left, R3.Top + R3.Height, R3.Width, R3.Height)
            ' The amount goes through its text and Val, so a null or non-numeric value prints as 0
            ' in the Format_AmtWithPaise pattern.
            strTxt = Format(Val(Dv_Head.Item(0).Item("Bill_Net_Amt").ToString), Format_AmtWithPaise)
            Font_A = New Font(Font_Family, 8, FontStyle.Bold)
            e.Graphics.DrawString(strTxt, Font_A, Brushes.Black, R3, F_F)

            '-------------------------------------------
            Dim Item_Desc_Col_Width As Double = 0
            Dim Qty_Col_Width As Double = 0
            Dim Dis_Col_Width As Double = 0
            Dim Rate_Col_Width As Double = 0
            Dim Amount_Col_Width As Double = 0


            '------------------Item column calculation---------------------
            Item_Desc_Col_Width = 0.25
            Rate_Col_Width = 0.08
            Qty_Col_Width = 0.08
            Dis_Col_Width = 0.08
            Amount_Col_Width = 0.12

            If Is_Landscape And Prop_Print_A4Cut_Sheet Then
                Item_Desc_Col_Width = 0.17
                Rate_Col_Width = 0.1
                Qty_Col_Width = 0.1
                Dis_Col_Width = 0.09
                Amount_Col_Width = 0.14
            End If


            ' A bill without item discount gives both discount columns' width to Description,
            ' hence the two additions: in portrait 0.25 + 0.08 + 0.08 = 0.41. The zero-width R6
            ' and R7 then collapse onto the Gst column.
            If Val(Dv_Head.Item(0).Item("Bill_Item_Disc_Amt").ToString) = 0 Then
                Item_Desc_Col_Width += Dis_Col_Width
                Item_Desc_Col_Width += Dis_Col_Width
                Dis_Col_Width = 0
            End If


            ''Title for Column
            e.Graphics.DrawLine(Pens.Gray, D_LeftMargin, D_TopMargin, A4_Width, D_TopMargin)

            'Sno
            R0 = New Rectangle(D_LeftMargin, D_TopMargin + 2, A4_Width * 0.05, Row_Height_Head)

            'Hsn 
            R1 = New Rectangle(R0.Left + R0.Width, R0.Top, A4_Width * 0.1, Row_Height_Head)

            ''Item
            R2 = New Rectangle(R1.Left + R1.Width, R1.Top, A4_Width * Item_Desc_Col_Width, Row_Height_Head)

            'Qty
            R3 = New Rectangle(R2.Left + R2.Width, R2.Top, A4_Width * 0.08, Row_Height_Head)

            'Mtr
            R4 = New Rectangle(R3.Left + R3.Width, R3.Top, A4_Width * Qty_Col_Width, Row_Height_Head)

            'Rate
            R5 = New Rectangle(R4.Left + R4.Width, R4.Top, A4_Width * Rate_Col_Width, Row_Height_Head)

            'Dis Perc
            R6 = New Rectangle(R5.Left + R5.Width, R5.Top, A4_Width * Dis_Col_Width, Row_Height_Head)

            'Dis Amt
            R7 = New Rectangle(R6.Left + R6.Width, R6.Top, A4_Width * Dis_Col_Width, Row_Height_Head)

            'Gst Perc
            R8 = New Rectangle(R7.Left + R7.Width, R7.Top, A4_Width * 0.08, Row_Height_Head)

            'Net Amt
            R9 = New Rectangle(R8.Left + R8.Width, R8.Top, A4_Width * Amount_Col_Width, Row_Height_Head)

            ''Text write
            Font_A = New Font(Font_Family, 8, FontStyle.Bold)
            ' Header cells run left to right, each starting at the previous cell's right edge. Qty
            ' (R3) always uses 0.08, while Qty_Col_Width sizes the next column, R4. Item rows
            ' rebuild the same chain, so values line up under these headings.
            e.Graphics.DrawString("Sno", Font_A, Brushes.Black, R0, F_S)
            e.Graphics.DrawString("Hsn Code", Font_A, Brushes.Black, R1, F_S)
            e.Graphics.DrawString("Description", Font_A, Brushes.Black, R2, F_S)
            e.Graphics.DrawString("Rate", Font_A, Brushes.Black, R5, F_F)
            ' Metal shop and bakery installs label the two quantity columns with Kg and Pcs, and a
            ' non-zero Prop_Skip_Pcs_Calculation swaps the pair. Other trades show Qty with Mtr,
            ' and show Pcs instead of Mtr when pieces are skipped.
            If Installed_Business_Type = Relax_Business_Type.MetalShop Or Installed_Business_Type = Relax_Business_Type.Bakery_Sweets Then
                If Val(Prop_Skip_Pcs_Calculation) = 0 Then
                    e.Graphics.DrawString("Kg", Font_A, Brushes.Black, R4, F_F)
                    e.Graphics.DrawString("Pcs", Font_A, Brushes.Black, R3, F_F)
                Else
                    e.Graphics.DrawString("Pcs", Font_A, Brushes.Black, R4, F_F)
                    e.Graphics.DrawString("Kg", Font_A, Brushes.Black, R3, F_F)
                End If
            Else
                If Val(Prop_Skip_Pcs_Calculation) = 0 Then
                    e.Graphics.DrawString("Mtr", Font_A, Brushes.Black, R4, F_F)
                    e.Graphics.DrawString("Qty", Font_A, Brushes.Black, R3, F_F)
                Else
                    e.Graphics.DrawString("Pcs", Font_A, Brushes.Black, R4, F_F)
                    e.Graphics.DrawString("Qty", Font_A, Brushes.Black, R3, F_F)
                End If
            End If

            ' Discount headings are drawn only when the bill's item discount total is non-zero,
            ' which matches the width rule above.
            If Val(Dv_Head.Item(0).Item("Bill_Item_Disc_Amt").ToString) <> 0 Then
                e.Graphics.DrawString("Dis%", Font_A, Brushes.Black, R6, F_F)
                e.Graphics.DrawString("DisAmt", Font_A, Brushes.Black, R7, F_F)
            End If

            e.Graphics.DrawString("Gst%", Font_A, Brushes.Black, R8, F_F)
            e.Graphics.DrawString("Amount", Font_A, Brushes.Black, R9, F_F)


            'Line after Column
            D_TopMargin = D_TopMargin + (Row_Height_Head + 2)
            e.Graphics.DrawLine(Pens.Gray, D_LeftMargin, D_TopMargin, A4_Width, D_TopMargin)

            '------------------Item Size---------------------
            a4printpos = More_Page_Sno

            ' Bill totals are read once from the head row, and Val on each field's text turns null
            ' or blank into 0. Each optional footer line below is skipped when its amount is 0.
            Dim Bill_Basic_Amt As Double = Val(Dv_Head.Item(0).Item("Bill_Basic_Amt").ToString)
            Dim Bill_Net_Amt As Double = Val(Dv_Head.Item(0).Item("Bill_Net_Amt").ToString)
            Dim Bill_Vat_Amt As Double = Val(Dv_Head.Item(0).Item("Bill_Vat_Amt").ToString)
            Dim Bill_Item_Disc_Amt As Double = Val(Dv_Head.Item(0).Item("Bill_Item_Disc_Amt").ToString)
            Dim Bill_Cash_Disc1_Perc As Double = Val(Dv_Head.Item(0).Item("Bill_Cash_Disc1_Perc").ToString)
            Dim Bill_Cash_Disc1_Amt As Double = Val(Dv_Head.Item(0).Item("Bill_Cash_Disc1_Amt").ToString)

            Dim Bill_Item2_Disc_Amt As Double = Val(Dv_Head.Item(0).Item("Bill_Item_Disc2_Amt").ToString)
            Dim Bill_Cash_Disc2_Perc As Double = Val(Dv_Head.Item(0).Item("Bill_Cash_Disc2_Perc").ToString)
            Dim Bill_Cash_Disc2_Amt As Double = Val(Dv_Head.Item(0).Item("Bill_Cash_Disc2_Amt").ToString)

            Dim Bill_Exchange_amt As Double = Val(Dv_Head.Item(0).Item("Bill_Exchange_amt").ToString)
            Dim Bill_Paym_SrvChrg_Amt As Double = Val(Dv_Head.Item(0).Item("Bill_Paym_SrvChrg_Amt").ToString)
            Dim Bill_Tcs_Amt As Double = Val(Dv_Head.Item(0).Item("Bill_TCS_Amt").ToString)
            Dim Bill_Packing_Amt As Double = Val(Dv_Head.Item(0).Item("Bill_Packing_Amt").ToString)
            Dim Bill_Freight_Amt As Double = Val(Dv_Head.Item(0).Item("Bill_Freight_Amt").ToString)
            Dim Bill_Round_Off_Amt As Double = Val(Dv_Head.Item(0).Item("Bill_Round_Off_Amt").ToString)

            Dim Bill_Redeem_Dis_amt As Double = Val(Dv_Head.Item(0).Item("Bill_Redeem_Dis_amt").ToString)

            Dim Bill_Paym_Cash_Tender As Double = Val(Dv_Head.Item(0).Item("Bill_Paym_Cash_Tender").ToString)
            Dim Bill_Paym_Cash_Return As Double = Val(Dv_Head.Item(0).Item("Bill_Paym_Cash_Return").ToString)

            Dim Bill_Total_Qty As Double = Val(Dv_Head.Item(0).Item("Bill_Total_Qty").ToString)

            Font_A = New Font(Font_Family, 8, FontStyle.Regular)
            Row_Height_Item = 15
            ' Pre-scans every detail row, including those printed on earlier pages, so the footer
            ' Total basis is the same whichever page finishes the bill. The flag becomes False
            ' when Prop_Print_A4_BasicAmt is 1 and any non-void row has a Bill_Formula_Id other
            ' than 13.
            Dim BillBasic_Print_Recheck As Boolean = True
            For J = 0 To Dv_Dtl.Count - 1
                If Prop_Print_A4_BasicAmt = 1 And Val(Dv_Dtl(J).Item("Bill_Formula_Id").ToString) <> 13 And Val(Dv_Dtl(J).Item("Bill_Void_Qty").ToString) = 0 Then BillBasic_Print_Recheck = False
            Next
            ' Resumes at the row saved by the previous page's break, or at 0 after the last job
            ' reset it.
            For J = More_Page_CurRow To Dv_Dtl.Count - 1
                ' Rows with a void quantity are skipped entirely: they get no serial and no line,
                ' and they do not affect the quantity decimals.
                If Val(Dv_Dtl(J).Item("Bill_Void_Qty").ToString) = 0 Then

                    ItmCode = Val(Dv_Dtl(J).Item("Bill_Item_Code").ToString)
                    Qty = Val(Dv_Dtl(J).Item("Bill_Qty").ToString)
                    Mtr = Val(Dv_Dtl(J).Item("Bill_Meter").ToString)
                    Free = Val(Dv_Dtl(J).Item("Bill_Free_Qty").ToString)
                    Sell_Rate = Val(Dv_Dtl(J).Item("Bill_Selling").ToString)

                    Gross = Val(Dv_Dtl(J).Item("Bill_Basic_Amt").ToString)
                    Item_Net_Amt = Val(Dv_Dtl(J).Item("Bill_Net_Amt").ToString)

                    Cds_Perc = Val(Dv_Dtl(J).Item("Bill_Item_Disc_Perc").ToString)
                    Cds_Amt = Val(Dv_Dtl(J).Item("Bill_Item_Disc_Amt").ToString)

                    Csc_Amt = Val(Dv_Dtl(J).Item("Bill_Item_Disc2_Amt").ToString)
                    pf = Val(Dv_Dtl(J).Item("Bill_Exchange_amt").ToString)


                    Vat_Perc = Val(Dv_Dtl(J).Item("Bill_Vat_Perc").ToString)
                    Vat_Amt = Val(Dv_Dtl(J).Item("Bill_Vat_Amt").ToString)

                    ' The batch lookup runs by the row's batch code; a negative index means no
                    ' match, which skips the MRP and variant steps below.
                    ind = Dv_Batch.Find(Val(Dv_Dtl(J).Item("Bill_Batch_Code").ToString))
                    Rate = Val(Dv_Dtl(J).Item("Bill_MRP").ToString)
                    If Prop_Print_A4_BasicAmt = 1 And Val(Dv_Dtl(J).Item("Bill_Formula_Id").ToString) <> 13 Then
                        ' Once any non-void row of the bill has tax taken out, the bill total in the footer must drop
                        ' the bill tax too, so the rows and the Total line stay on the same basis.
                        BillBasic_Print_Recheck = False
                        ' The rate uses the raw Bill_Qty before the meter division below, so
                        ' moving these lines after it would change the printed rate. Example:
                        ' Gross 118, tax 18 and Qty 2 give rate 50 and amount 100.
                        Sell_Rate = (Gross - Vat_Amt) / Qty
                        Gross = Gross - Vat_Amt
                    End If

                    ' Qty is divided by Mtr only when pieces are calculated and Mtr is non-zero,
                    ' e.g. 10 and 2 give 5; a zero Mtr leaves Qty unchanged.
                    If Val(Prop_Skip_Pcs_Calculation) = 0 And Mtr <> 0 Then Qty = Qty / Mtr 'if print only pcs then no need to convert pcs to mtr
                    ' ind is reused three times: first for the batch, then for the variant found
                    ' through the batch, and then for the item lookup. Each test therefore reads
                    ' only the latest lookup.
                    If ind >= 0 Then Rate = Val(Dv_Batch(ind).Item("Batch_Mrp") & "")
                    If ind >= 0 Then ind = Dv_Variant.Find(Val(Dv_Batch(ind).Item("Batch_Variant_Code").ToString))
                    Var = ""
                    ' When a variant is found, its Var_ID is put before the item name further
                    ' down, e.g. XL and SHIRT print as XL SHIRT.
                    If ind >= 0 Then Var = Dv_Variant(ind).Item("Var_ID") & ""

                    ind = Dv_Item.Find(ItmCode)

                    ' The name on the bill row is the fallback and an item-master match replaces
                    ' it; both are trimmed and upper-cased.
                    Ser_ItemName = Trim(Dv_Dtl(J).Item("Bill_Item_Name").ToString).ToUpper

                    Item_Hsn_Code = ""

                    Qty_Item_Dec = 0

                    Dim Regional_ItemName As String = String.Empty
                    ' The item master supplies the meter config, HSN and quantity decimals;
                    ' without a match the HSN prints blank and quantities show no decimals.
                    If ind >= 0 Then
                        Itm_Mtr_Cnf_Id = Val(Dv_Item(ind).Item("Item_Meter_Conf").ToString)

                        'getting item name from item master
                        Ser_ItemName = Trim(Dv_Item(ind).Item("item_name").ToString).ToUpper

                        Item_Hsn_Code = Trim(Dv_Item(ind).Item("Item_Gst_HSN").ToString).ToUpper

                        Qty_Item_Dec = Val(Dv_Item(ind).Item("item_decimal").ToString)
                        ' A regional name is used only when Item_ID is not "0", a regional
                        ' language font name is set and the item has a short regional name. It
                        ' then replaces the upper-case name on the row.
                        If Trim(Dv_Item(ind).Item("Item_ID").ToString) <> "0" And Prop_Regional_Langauge <> String.Empty And Trim(Dv_Item(ind).Item("item_lngShort_Name").ToString) <> "" Then Regional_ItemName = Trim(Dv_Item(ind).Item("item_lngShort_Name").ToString)
                    End If

                    If Var <> "" Then Ser_ItemName = Var & " " & Ser_ItemName

                    ' Whatever Str2 holds after Get_Mtr_N_Qty_Data is what prints in column R4;
                    ' Str1 is overwritten on the next lines with the formatted quantity.
                    Get_Mtr_N_Qty_Data(Str1, Str2, Mtr, Qty, Itm_Mtr_Cnf_Id)

                    ' a4printpos starts from More_Page_Sno, the last serial printed on the
                    ' previous page, and rises by one before each row, so numbering runs on across
                    ' pages.
                    a4printpos = a4printpos + 1
                    ' Decimals come from item_decimal: 0 gives #0 and 3 gives #0.000, so 2.5
                    ' prints as 2.500. A row with zero quantity but a free quantity shows the free
                    ' quantity instead.
                    Str1 = Format(Qty, IIf(Qty_Item_Dec = 0, "#0", "#0." & New String("0"c, Qty_Item_Dec)))
                    If Val(Qty) = 0 And Val(Free) <> 0 Then Str1 = Format(Free, IIf(Qty_Item_Dec = 0, "#0", "#0." & New String("0"c, Qty_Item_Dec)))
                    If Qty_Item_Dec > Total_Qty_Item_Dec Then
                        Total_Qty_Item_Dec = Qty_Item_Dec
                    End If

                    ' Each row starts 2 units below the previous R2 and its cells sit 2 more
                    ' below, so rows advance 19 units (15 + 2 + 2). For the first row, R2 is still
                    ' the header's Description cell.
                    D_TopMargin = R2.Top + R2.Height + 2
                    ' The break fires once a row would start within 15 rows of the bottom, i.e. at
                    ' 944 on a 1169-high page. A break page gets only the footer divider 14 rows
                    ' up and Continue ... 2 rows up; no totals are drawn on it.
                    If D_TopMargin >= A4_Height - (Item_Row_Height * 15) Then
                        e.Graphics.DrawLine(Pens.Gray, D_LeftMargin, A4_Height - (Item_Row_Height * 14), A4_Width, A4_Height - (Item_Row_Height * 14))
                        D_TopMargin = A4_Height - (Item_Row_Height * 2)
                        R = New Rectangle(D_LeftMargin, D_TopMargin, A4_Width, Row_Height_Foot)
                        strTxt = "Continue ..."
                        e.Graphics.DrawString(strTxt, Font_A, Brushes.Black, R, F_F)
                        e.HasMorePages = True
                        ' J is the row that did not fit, so the next page prints it first.
                        ' More_Page_Sno takes a4printpos - 1 because a4printpos was already raised
                        ' for that unprinted row: if 40 rows printed and the 41st breaks, 40 is
                        ' saved and the next page numbers that row 41.
                        More_Page_CurRow = J
                        More_Page_Sno = a4printpos - 1
                        ' Leaving here passes through the empty Finally, so nothing further down
                        ' runs on a continued page.
                        Exit Sub
                    End If


                    ' Row cells repeat the header chain exactly, so each value falls under its
                    ' heading.
                    R0 = New Rectangle(D_LeftMargin, D_TopMargin + 2, A4_Width * 0.05, Row_Height_Item)
                    R1 = New Rectangle(R0.Left + R0.Width, R0.Top, A4_Width * 0.1, Row_Height_Item)
                    R2 = New Rectangle(R1.Left + R1.Width, R1.Top, A4_Width * Item_Desc_Col_Width, Row_Height_Item)
                    R3 = New Rectangle(R2.Left + R2.Width, R2.Top, A4_Width * 0.08, Row_Height_Item)
                    R4 = New Rectangle(R3.Left + R3.Width, R3.Top, A4_Width * Qty_Col_Width, Row_Height_Item)
                    R5 = New Rectangle(R4.Left + R4.Width, R4.Top, A4_Width * Rate_Col_Width, Row_Height_Item)
                    R6 = New Rectangle(R5.Left + R5.Width, R5.Top, A4_Width * Dis_Col_Width, Row_Height_Item)
                    R7 = New Rectangle(R6.Left + R6.Width, R6.Top, A4_Width * Dis_Col_Width, Row_Height_Item)
                    R8 = New Rectangle(R7.Left + R7.Width, R7.Top, A4_Width * 0.08, Row_Height_Item)
                    R9 = New Rectangle(R8.Left + R8.Width, R8.Top, A4_Width * Amount_Col_Width, Row_Height_Item)
                    '-------------------------------------------------------------------------------
                    e.Graphics.DrawString(CStr(a4printpos), Font_A, Brushes.Black, R0, F_S)
                    e.Graphics.DrawString(Item_Hsn_Code, Font_A, Brushes.Black, R1, F_S)


                    ' The regional name uses a font named by Prop_Regional_Langauge at
                    ' Sales_Print_Ini.Language_Font_Size, in the row's style, drawn through
                    ' Draw_With_Temp_Font rather than with the shared Font_A.
                    If Regional_ItemName <> "" Then
                        Draw_With_Temp_Font(e.Graphics, Regional_ItemName, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, Font_A.Style), Brushes.Black, R2, F_S)
                    Else
                        e.Graphics.DrawString(Ser_ItemName, Font_A, Brushes.Black, R2, F_S)
                    End If

                    e.Graphics.DrawString(Str1, Font_A, Brushes.Black, R3, F_F)
                    e.Graphics.DrawString(Str2, Font_A, Brushes.Black, R4, F_F)
                    ' Free-only rows print FREE in the rate column and leave discount, Gst and
                    ' amount blank; the test repeats the one used for Str1.
                    If (Val(Qty) = 0 And Val(Free) <> 0) Then
                        e.Graphics.DrawString("FREE", Font_A, Brushes.Black, R5, F_F)
                    Else

                        e.Graphics.DrawString(Format(Sell_Rate, Format_AmtWithPaise), Font_A, Brushes.Black, R5, F_F)

                        ' Zero discounts stay blank; on bills without item discount these columns
                        ' have zero width anyway.
                        If Val(Cds_Perc) <> 0 Then e.Graphics.DrawString(Format(Cds_Perc, Format_AmtWithPaise), Font_A, Brushes.Black, R6, F_F)
                        If Val(Cds_Amt) <> 0 Then e.Graphics.DrawString(Format(Cds_Amt, Format_AmtWithPaise), Font_A, Brushes.Black, R7, F_F)

                        e.Graphics.DrawString(Format(Vat_Perc, Format_AmtWithPaise), Font_A, Brushes.Black, R8, F_F)
                        ' The amount column shows Gross, the row's basic amount, already reduced
                        ' by the row tax in basic-amount mode.
                        e.Graphics.DrawString(Format(Gross, Format_AmtWithPaise), Font_A, Brushes.Black, R9, F_F)

                    End If

                End If
            Next
            ' Only the first note row is printed, and it needs two rows of room before the 15-row
            ' footer zone. Otherwise the page breaks; since the loop has finished, J equals
            ' Dv_Dtl.Count, so the next page prints no items and keeps the serial.
            If Dv_Note.Count() > 0 Then
                '-----------------bill notes-------------------------
                If D_TopMargin + (Item_Row_Height * 2) >= A4_Height - (Item_Row_Height * 15) Then
                    e.Graphics.DrawLine(Pens.Gray, D_LeftMargin, A4_Height - (Item_Row_Height * 14), A4_Width, A4_Height - (Item_Row_Height * 14))
                    D_TopMargin = A4_Height - (Item_Row_Height * 2)
                    R = New Rectangle(D_LeftMargin, D_TopMargin, A4_Width, Row_Height_Foot)
                    strTxt = "Continue ..."
                    e.Graphics.DrawString(strTxt, Font_A, Brushes.Black, R, F_F)
                    e.HasMorePages = True
                    More_Page_CurRow = J
                    More_Page_Sno = a4printpos - 1
                    Exit Sub
                End If
                If Dv_Note(0).Item("Bill_Note").ToString <> String.Empty Then
                    ' The note is pinned 2 rows above the page bottom, the same spot Continue ...
                    ' uses on break pages. It is indented 20 units (R21) and is two rows tall, so
                    ' longer text wraps.
                    D_TopMargin = A4_Height - (Item_Row_Height * 2)
                    R = New Rectangle(D_LeftMargin, D_TopMargin, A4_Width, Row_Height_Foot * 2)
                    p1.Color = Color.Gray
                    'R21=================
                    R21 = New Rectangle(D_LeftMargin, D_TopMargin, 20, Row_Height_Foot * 2)
                    'R20=================
                    R20 = New Rectangle(R21.Left + R21.Width, R21.Top, A4_Width - R21.Width, Row_Height_Foot * 2)
                    strTxt = ""
                    Font_A = New Font(Font_Family, 8.5, FontStyle.Bold)
                    p1.Color = Color.Gray
                    e.Graphics.DrawString(strTxt, Font_A, Brushes.Black, R21, F_S)


                    strTxt = Dv_Note(0).Item("Bill_Note").ToString

                    Font_A = New Font(Font_Family, 8.5, FontStyle.Bold)
                    e.Graphics.DrawString(strTxt, Font_A, Brushes.Black, R20, F_S)

                    Font_A = New Font(Font_Family, 8.5, FontStyle.Regular)
                    D_TopMargin = R.Top + R.Height
                End If
            End If
            ' After a completed loop, J equals Dv_Dtl.Count, or the start row when none remained,
            ' so this test holds whenever it is reached. The resume row returns to 0 for the next
            ' job and no further page is requested.
            More_Page_CurRow = J
            If J >= Dv_Dtl.Count - 1 Then
                More_Page_CurRow = 0
                e.HasMorePages = False
            End If

            ''+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
            ''Footer
            ''+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
            e.Graphics.DrawLine(Pens.Gray, D_LeftMargin, A4_Height - (Item_Row_Height * 14), A4_Width, A4_Height - (Item_Row_Height * 14))


            '------------------------------------------
            '---------------------------Row 1 tax summry


            If Prop_Print_Tax_Summary = 1 Then
                ' The tax summary fills the left 70% from 13 rows above the bottom, with one row
                ' per Dv_TaxSum entry and an extra row where cess exists. With no entries nothing
                ' is drawn and D_TopMargin keeps its earlier value.
                If Dv_TaxSum.Count > 0 Then
                    R = New Rectangle(D_LeftMargin, A4_Height - (Item_Row_Height * 13), A4_Width * 0.7, Row_Height_Foot)

                    D_TopMargin = R.Y

                    'Tax perc
                    R0 = New Rectangle(R.Left, D_TopMargin, R.Width * 0.15, Row_Height_Foot)

                    'Amt
                    R1 = New Rectangle(R0.Left + R0.Width, D_TopMargin, R.Width * 0.27, Row_Height_Foot)
                    'Gst
                    R2 = New Rectangle(R1.Left + R1.Width, D_TopMargin, R.Width * 0.15, Row_Height_Foot)
                    'SGst
                    R3 = New Rectangle(R2.Left + R2.Width, D_TopMargin, A4_Width * 0.15, Row_Height_Foot)
                    'CGst
                    R4 = New Rectangle(R3.Left + R3.Width, D_TopMargin, A4_Width * 0.15, Row_Height_Foot)

                    Font_A = New Font(Font_Family, 8, FontStyle.Bold)

                    e.Graphics.DrawString("Tax%", Font_A, Brushes.Black, R0, F_F)
                    e.Graphics.DrawString("Amt", Font_A, Brushes.Black, R1, F_F)
                    e.Graphics.DrawString("Gst", Font_A, Brushes.Black, R2, F_F)
                    ' Bill types 2, 5, 6 and 7 print one IGst column holding the whole tax; every
                    ' other type splits it into SGst and CGst from bill_sgst_amt and
                    ' bill_cgst_amt.
                    If Val(Dv_Head.Item(0).Item("Bill_Type") & "") = 2 Or Val(Dv_Head.Item(0).Item("Bill_Type") & "") = 5 Or Val(Dv_Head.Item(0).Item("Bill_Type") & "") = 6 Or Val(Dv_Head.Item(0).Item("Bill_Type") & "") = 7 Then
                        e.Graphics.DrawString("IGst", Font_A, Brushes.Black, R3, F_F)
                    Else
                        e.Graphics.DrawString("SGst", Font_A, Brushes.Black, R3, F_F)
                        e.Graphics.DrawString("CGst", Font_A, Brushes.Black, R4, F_F)
                    End If

                    Font_A = New Font(Font_Family, 8, FontStyle.Regular)

                    D_TopMargin = D_TopMargin + Row_Height_Foot

                    ' Each summary row rebuilds its cells at the current D_TopMargin, which
                    ' advances one row per entry and one more per cess row.
                    For i = 0 To Dv_TaxSum.Count - 1

                        'Tax perc
                        R0 = New Rectangle(R.Left, D_TopMargin, R.Width * 0.15, Row_Height_Foot)

                        'Amt
                        R1 = New Rectangle(R0.Left + R0.Width, D_TopMargin, R.Width * 0.27, Row_Height_Foot)
                        'Gst
                        R2 = New Rectangle(R1.Left + R1.Width, D_TopMargin, R.Width * 0.15, Row_Height_Foot)
                        'SGst
                        R3 = New Rectangle(R2.Left + R2.Width, D_TopMargin, A4_Width * 0.15, Row_Height_Foot)
                        'CGst
                        R4 = New Rectangle(R3.Left + R3.Width, D_TopMargin, A4_Width * 0.15, Row_Height_Foot)

                        Strval = Format(Val(Dv_TaxSum(i).Item("Bill_Vat_Perc") & ""), "#0.00")
                        e.Graphics.DrawString(Strval, Font_A, Brushes.Black, R0, F_F)

                        ' The taxable amount is the net less TCS, packing, freight, tax and the
                        ' three cess amounts. Example: net 1215 with freight 15 and tax 200 gives
                        ' 1000.00.
                        Strval = Format(Val(Dv_TaxSum(i).Item("Bill_Net_Amt") & "") - Val(Dv_TaxSum(i).Item("Bill_TCS_Amt") & "") - Val(Dv_TaxSum(i).Item("Bill_Packing_Amt") & "") - Val(Dv_TaxSum(i).Item("Bill_Freight_Amt") & "") - Val(Dv_TaxSum(i).Item("Bill_Vat_Amt") & "") - Val(Dv_TaxSum(i).Item("Bill_Cess_Amt") & "") - Val(Dv_TaxSum(i).Item("Bill_AddlCess_Amt") & "") - Val(Dv_TaxSum(i).Item("Bill_OthCess_Amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(Strval, Font_A, Brushes.Black, R1, F_F)
                        'Bill Tax Amt
                        Strval = Format(Val(Dv_TaxSum(i).Item("Bill_Vat_Amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(Strval, Font_A, Brushes.Black, R2, F_F)

                        If Val(Dv_Head.Item(0).Item("Bill_Type") & "") = 2 Or Val(Dv_Head.Item(0).Item("Bill_Type") & "") = 5 Or Val(Dv_Head.Item(0).Item("Bill_Type") & "") = 6 Or Val(Dv_Head.Item(0).Item("Bill_Type") & "") = 7 Then
                            Strval = Format(Val(Dv_TaxSum(i).Item("Bill_Vat_Amt") & ""), Format_AmtWithPaise)
                            e.Graphics.DrawString(Strval, Font_A, Brushes.Black, R3, F_F)
                        Else
                            Strval = Format(Val(Dv_TaxSum(i).Item("bill_sgst_amt") & ""), Format_AmtWithPaise)
                            e.Graphics.DrawString(Strval, Font_A, Brushes.Black, R3, F_F)
                            Strval = Format(Val(Dv_TaxSum(i).Item("bill_cgst_amt") & ""), Format_AmtWithPaise)
                            e.Graphics.DrawString(Strval, Font_A, Brushes.Black, R4, F_F)
                        End If
                        D_TopMargin = D_TopMargin + Row_Height_Foot
                        'Bill Cess Amt
                        If Val(Dv_TaxSum(i).Item("Bill_Cess_Amt") & "") <> 0 Then
                            'Cess perc
                            R0 = New Rectangle(0, D_TopMargin, A4_Width * 0.15, Row_Height_Foot)

                            'Amt
                            R1 = New Rectangle(R0.Left + R0.Width, D_TopMargin, R.Width * 0.27, Row_Height_Foot)
                            'Cess
                            R2 = New Rectangle(R1.Left + R1.Width, D_TopMargin, R.Width * 0.15, Row_Height_Foot)
                            'Addl Cess
                            R3 = New Rectangle(R2.Left + R2.Width, D_TopMargin, A4_Width * 0.15, Row_Height_Foot)
                            'Addl Cess Amt
                            R4 = New Rectangle(R3.Left + R3.Width, D_TopMargin, A4_Width * 0.15, Row_Height_Foot)

                            ' Cess takes its own row under the tax line: + Cess with its rate in
                            ' the first cell, the amount under Gst, and any additional cess in the
                            ' last two cells.
                            Strval = "+ Cess "
                            Strval = Strval & Format(Val(Dv_TaxSum(i).Item("Bill_Cess_Perc") & ""), "#0.00")
                            e.Graphics.DrawString(Strval, Font_A, Brushes.Black, R0, F_F)
                            Strval = Format(Val(Dv_TaxSum(i).Item("Bill_Cess_Amt") & ""), Format_AmtWithPaise)
                            e.Graphics.DrawString(Strval, Font_A, Brushes.Black, R2, F_F)
                            'Addl Cess
                            If Val(Dv_TaxSum(i).Item("Bill_AddlCess_Amt") & "") <> 0 Then
                                Strval = "Addl Cess"
                                e.Graphics.DrawString(Strval, Font_A, Brushes.Black, R3, F_F)
                                Strval = Format(Val(Dv_TaxSum(i).Item("Bill_AddlCess_Amt") & ""), Format_AmtWithPaise)
                                e.Graphics.DrawString(Strval, Font_A, Brushes.Black, R4, F_F)
                            End If
                            D_TopMargin = D_TopMargin + Row_Height_Foot
                        End If

                    Next
                End If
            End If
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'Footer 

            Dim Foot_Top As Integer
            ' Footer rows are fixed from the page bottom: Total sits 14 rows up, on the divider,
            ' whatever number of item rows was printed.
            Foot_Top = A4_Height - (Item_Row_Height * 14)
            'Tot Qty
            R0 = New Rectangle(D_LeftMargin, Foot_Top, A4_Width * 0.05, Row_Height_Foot)
            R1 = New Rectangle(R0.Left + R0.Width, R0.Top, A4_Width * 0.1, Row_Height_Foot)
            R2 = New Rectangle(R1.Left + R1.Width, R1.Top, A4_Width * Item_Desc_Col_Width, Row_Height_Foot)

            ' Tot Qty spans Description plus the 0.08 Qty column and is right-aligned, so it ends
            ' under the Qty figures; its decimals follow the widest item_decimal on this page.
            R = New Rectangle(R2.Left, R2.Top, R2.Width + A4_Width * 0.08, Row_Height_Foot)
            Font_A = New Font(Font_Family, 8, FontStyle.Bold)
            e.Graphics.DrawString("Tot Qty : " & Format(Bill_Total_Qty, IIf(Total_Qty_Item_Dec = 0, "#0", "#0." & New String("0"c, Total_Qty_Item_Dec))), Font_A, Brushes.Black, R, F_F)
            Font_A = New Font(Font_Family, 8, FontStyle.Regular)
            ' The right-hand totals column is 30% wide from the 70% mark, split evenly into a
            ' right-aligned label and value.
            R0 = New Rectangle(A4_Width * 0.7, A4_Height - (Item_Row_Height * 14), A4_Width * 0.3, Row_Height_Foot)
            R1 = New Rectangle(R0.Left, R0.Top, R0.Width * 0.5, Row_Height_Foot)
            R2 = New Rectangle(R1.Left + R1.Width, R1.Top, R0.Width * 0.5, Row_Height_Foot)

            e.Graphics.DrawString("Total :", Font_A, Brushes.Black, R1, F_F)
            Font_A = New Font(Font_Family, 8, FontStyle.Bold)
            ' In basic-amount mode the Total drops the bill tax to match the tax-free rows, and
            ' the tax is then shown as an addition. Example: basic 1180 with tax 180 prints
            ' 1000.00.
            If BillBasic_Print_Recheck = False Then
                Bill_Basic_Amt = Bill_Basic_Amt - Bill_Vat_Amt
            End If
            e.Graphics.DrawString(Format(Bill_Basic_Amt, Format_AmtWithPaise), Font_A, Brushes.Black, R2, F_F)

            Font_A = New Font(Font_Family, 8, FontStyle.Regular)

            ' TO_Row counts the optional lines printed, up to eight (TCS, packing, freight, four
            ' discounts and loyalty). Each one moves R0 down a row, and the count later places the
            ' divider under Net Amount.
            Dim TO_Row As Integer = 0
            If Bill_Tcs_Amt <> 0 Then
                TO_Row = TO_Row + 1
                R0 = New Rectangle(A4_Width * 0.7, R0.Top + R0.Height, A4_Width * 0.3, Row_Height_Foot)
                R1 = New Rectangle(R0.Left, R0.Top, R0.Width * 0.5, Row_Height_Foot)
                R2 = New Rectangle(R1.Left + R1.Width, R1.Top, R0.Width * 0.5, Row_Height_Foot)

                e.Graphics.DrawString("(+) TCS :", Font_A, Brushes.Black, R1, F_F)
                Font_A = New Font(Font_Family, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Bill_Tcs_Amt, Format_AmtWithPaise), Font_A, Brushes.Black, R2, F_F)
                Font_A = New Font(Font_Family, 8, FontStyle.Regular)
            End If
            If Bill_Packing_Amt <> 0 Then
                TO_Row = TO_Row + 1
                R0 = New Rectangle(A4_Width * 0.7, R0.Top + R0.Height, A4_Width * 0.3, Row_Height_Foot)
                R1 = New Rectangle(R0.Left, R0.Top, R0.Width * 0.5, Row_Height_Foot)
                R2 = New Rectangle(R1.Left + R1.Width, R1.Top, R0.Width * 0.5, Row_Height_Foot)
                e.Graphics.DrawString("(+) Packing  :", Font_A, Brushes.Black, R1, F_F)
                Font_A = New Font(Font_Family, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Bill_Packing_Amt, Format_AmtWithPaise), Font_A, Brushes.Black, R2, F_F)
                Font_A = New Font(Font_Family, 8, FontStyle.Regular)
            End If

            If Bill_Freight_Amt <> 0 Then
                TO_Row = TO_Row + 1
                R0 = New Rectangle(A4_Width * 0.7, R0.Top + R0.Height, A4_Width * 0.3, Row_Height_Foot)
                R1 = New Rectangle(R0.Left, R0.Top, R0.Width * 0.5, Row_Height_Foot)
                R2 = New Rectangle(R1.Left + R1.Width, R1.Top, R0.Width * 0.5, Row_Height_Foot)
                e.Graphics.DrawString("(+) Freight  :", Font_A, Brushes.Black, R1, F_F)
                Font_A = New Font(Font_Family, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Bill_Freight_Amt, Format_AmtWithPaise), Font_A, Brushes.Black, R2, F_F)
                Font_A = New Font(Font_Family, 8, FontStyle.Regular)
            End If


            'Dis Amt
            If Bill_Item_Disc_Amt <> 0 Then
                TO_Row = TO_Row + 1
                R0 = New Rectangle(A4_Width * 0.7, R0.Top + R0.Height, A4_Width * 0.3, Row_Height_Foot)
                R1 = New Rectangle(R0.Left, R0.Top, R0.Width * 0.5, Row_Height_Foot)
                R2 = New Rectangle(R1.Left + R1.Width, R1.Top, R0.Width * 0.5, Row_Height_Foot)
                e.Graphics.DrawString("(-) Item Dis :", Font_A, Brushes.Black, R1, F_F)
                Font_A = New Font(Font_Family, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Bill_Item_Disc_Amt, Format_AmtWithPaise), Font_A, Brushes.Black, R2, F_F)
                Font_A = New Font(Font_Family, 8, FontStyle.Regular)
            End If
            'Dis Amt
            If Bill_Item2_Disc_Amt <> 0 Then
                TO_Row = TO_Row + 1
                R0 = New Rectangle(A4_Width * 0.7, R0.Top + R0.Height, A4_Width * 0.3, Row_Height_Foot)
                R1 = New Rectangle(R0.Left, R0.Top, R0.Width * 0.5, Row_Height_Foot)
                R2 = New Rectangle(R1.Left + R1.Width, R1.Top, R0.Width * 0.5, Row_Height_Foot)
                e.Graphics.DrawString("(-) I.Off Dis:", Font_A, Brushes.Black, R1, F_F)
                Font_A = New Font(Font_Family, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Bill_Item2_Disc_Amt, Format_AmtWithPaise), Font_A, Brushes.Black, R2, F_F)
                Font_A = New Font(Font_Family, 8, FontStyle.Regular)
            End If

            If Bill_Cash_Disc1_Amt <> 0 Then
                TO_Row = TO_Row + 1
                R0 = New Rectangle(A4_Width * 0.7, R0.Top + R0.Height, A4_Width * 0.3, Row_Height_Foot)
                R1 = New Rectangle(R0.Left, R0.Top, R0.Width * 0.5, Row_Height_Foot)
                R2 = New Rectangle(R1.Left + R1.Width, R1.Top, R0.Width * 0.5, Row_Height_Foot)
                e.Graphics.DrawString("(-) Cash Dis :", Font_A, Brushes.Black, R1, F_F)
                Font_A = New Font(Font_Family, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Bill_Cash_Disc1_Amt, Format_AmtWithPaise), Font_A, Brushes.Black, R2, F_F)
                Font_A = New Font(Font_Family, 8, FontStyle.Regular)
            End If

            'Dis Amt
            If Bill_Cash_Disc2_Amt <> 0 Then
                TO_Row = TO_Row + 1
                R0 = New Rectangle(A4_Width * 0.7, R0.Top + R0.Height, A4_Width * 0.3, Row_Height_Foot)
                R1 = New Rectangle(R0.Left, R0.Top, R0.Width * 0.5, Row_Height_Foot)
                R2 = New Rectangle(R1.Left + R1.Width, R1.Top, R0.Width * 0.5, Row_Height_Foot)
                e.Graphics.DrawString("(-) Offr Dis :", Font_A, Brushes.Black, R1, F_F)
                Font_A = New Font(Font_Family, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Bill_Cash_Disc2_Amt, Format_AmtWithPaise), Font_A, Brushes.Black, R2, F_F)
                Font_A = New Font(Font_Family, 8, FontStyle.Regular)
            End If

            If Bill_Redeem_Dis_amt <> 0 Then
                TO_Row = TO_Row + 1
                R0 = New Rectangle(A4_Width * 0.7, R0.Top + R0.Height, A4_Width * 0.3, Row_Height_Foot)
                R1 = New Rectangle(R0.Left, R0.Top, R0.Width * 0.5, Row_Height_Foot)
                R2 = New Rectangle(R1.Left + R1.Width, R1.Top, R0.Width * 0.5, Row_Height_Foot)
                e.Graphics.DrawString("(-) Loya Dis :", Font_A, Brushes.Black, R1, F_F)
                Font_A = New Font(Font_Family, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(Bill_Redeem_Dis_amt, Format_AmtWithPaise), Font_A, Brushes.Black, R2, F_F)
                Font_A = New Font(Font_Family, 8, FontStyle.Regular)
            End If


            R0 = New Rectangle(A4_Width * 0.7, R0.Top + R0.Height, A4_Width * 0.3, Row_Height_Foot)
            R1 = New Rectangle(R0.Left, R0.Top, R0.Width * 0.5, Row_Height_Foot)
            R2 = New Rectangle(R1.Left + R1.Width, R1.Top, R0.Width * 0.5, Row_Height_Foot)
            Dim Incl_Tax_Str As String = ""
            If Val(Dv_Head.Item(0).Item("Bill_Type") & "") = 2 Or Val(Dv_Head.Item(0).Item("Bill_Type") & "") = 5 Or Val(Dv_Head.Item(0).Item("Bill_Type") & "") = 6 Or Val(Dv_Head.Item(0).Item("Bill_Type") & "") = 7 Then
                Incl_Tax_Str = "IGst :"
            Else
                Incl_Tax_Str = "Gst :"
            End If

            ' Tax is labelled as added, (+), when rows print net of tax or the first detail row
            ' uses formula 13, and as Incl otherwise; e.g. a type 5 bill in basic mode reads (+)
            ' IGst :.
            If Prop_Print_A4_BasicAmt = 1 Or Val(Dv_Dtl(0).Item("Bill_Formula_Id").ToString) = 13 Then
                Incl_Tax_Str = "(+) " & Incl_Tax_Str
            Else
                Incl_Tax_Str = "Incl " & Incl_Tax_Str
            End If

            e.Graphics.DrawString(Incl_Tax_Str, Font_A, Brushes.Black, R1, F_F)
            Font_A = New Font(Font_Family, 8, FontStyle.Bold)
            e.Graphics.DrawString(Format(Bill_Vat_Amt, Format_AmtWithPaise), Font_A, Brushes.Black, R2, F_F)

            Font_A = New Font(Font_Family, 8, FontStyle.Regular)
            R0 = New Rectangle(A4_Width * 0.7, R0.Top + R0.Height, A4_Width * 0.3, Row_Height_Foot)
            R1 = New Rectangle(R0.Left, R0.Top, R0.Width * 0.5, Row_Height_Foot)
            R2 = New Rectangle(R1.Left + R1.Width, R1.Top, R0.Width * 0.5, Row_Height_Foot)
            ' Round Off and Net Amount always print, even when zero.
            e.Graphics.DrawString("Round Off :", Font_A, Brushes.Black, R1, F_F)
            Font_A = New Font(Font_Family, 8, FontStyle.Bold)
            e.Graphics.DrawString(Format(Bill_Round_Off_Amt, Format_AmtWithPaise), Font_A, Brushes.Black, R2, F_F)

            Font_A = New Font(Font_Family, 8, FontStyle.Regular)

            '' -------in words--------
            obj_Nw = New Cls_Amount_2_Words

            ' The amount in words sits in the left 70%, two rows tall, level with the Round Off
            ' row. With a tax summary it moves down to just under the last summary row when that
            ' is lower.
            R1 = New Rectangle(D_LeftMargin, R0.Top, A4_Width * 0.7, Row_Height_Foot * 2)
            If Prop_Print_Tax_Summary = 1 Then
                If D_TopMargin < R0.Top Then D_TopMargin = R0.Top
                R1 = New Rectangle(D_LeftMargin, D_TopMargin, A4_Width * 0.7, Row_Height_Foot * 2)
            End If
            ' Bill_Net_Amt is passed as text with False as the second argument, and the returned
            ' words are drawn left-aligned, wrapping inside R1.
            e.Graphics.DrawString(obj_Nw.ConvertNumberToWords(CStr(Bill_Net_Amt), False), Font_A, Brushes.Black, R1, F_S)

            'net amt
            R0 = New Rectangle(A4_Width * 0.7, R0.Top + R0.Height, A4_Width * 0.3, Row_Height_Foot)
            R1 = New Rectangle(R0.Left, R0.Top, R0.Width * 0.5, Row_Height_Foot)
            R2 = New Rectangle(R1.Left + R1.Width, R1.Top, R0.Width * 0.5, Row_Height_Foot)
            e.Graphics.DrawString("Net Amount :", Font_A, Brushes.Black, R1, F_F)
            ' Net amount is the only 10pt figure in the footer.
            Font_A = New Font(Font_Family, 10, FontStyle.Bold)
            e.Graphics.DrawString(Format(Bill_Net_Amt, Format_AmtWithPaise), Font_A, Brushes.Black, R2, F_F)

            Font_A = New Font(Font_Family, 8, FontStyle.Regular)

            If Prop_Print_Tax_Summary = 0 Then
                ' The divider above the messages is fixed from A4_Height, and each optional total
                ' line moves it one row lower. Example: full sheet 1169 with TCS and packing
                ' (TO_Row 2) gives 1169 - 15 * 8 = 1049.
                D_TopMargin = A4_Height - (Item_Row_Height * (10 - TO_Row))
            Else
                ' With a tax summary, the divider goes two rows (the words block) below the last
                ' summary row, but never above the bottom of the Net Amount line.
                D_TopMargin = D_TopMargin + (Row_Height_Foot * 2)
                ' A4_Height - (10 - TO_Row) rows is the bottom of the Net Amount line: Total is 14
                ' rows up, followed by TO_Row optional lines, Gst, Round Off and Net Amount, which
                ' ends 10 - TO_Row rows from the bottom.
                If D_TopMargin < A4_Height - (Item_Row_Height * (10 - TO_Row)) Then
                    D_TopMargin = A4_Height - (Item_Row_Height * (10 - TO_Row))
                End If
            End If

            e.Graphics.DrawLine(Pens.Gray, D_LeftMargin, D_TopMargin, A4_Width, D_TopMargin)

            'Message_1
            D_TopMargin = D_TopMargin + Row_Height_Foot
            ' Three message lines follow the divider, one row apart; an empty message still takes
            ' its row.
            R = New Rectangle(D_LeftMargin, D_TopMargin, A4_Width, Row_Height_Foot)
            strTxt = Sales_Print_Ini.Message_1
            e.Graphics.DrawString(strTxt, Font_A, Brushes.Black, R, F_S)
            'Message_2
            D_TopMargin = D_TopMargin + Row_Height_Foot
            R = New Rectangle(D_LeftMargin, D_TopMargin, A4_Width, Row_Height_Foot)
            strTxt = Sales_Print_Ini.Message_2
            e.Graphics.DrawString(strTxt, Font_A, Brushes.Black, R, F_S)

            'Message_3
            D_TopMargin = D_TopMargin + Row_Height_Foot
            R = New Rectangle(D_LeftMargin, D_TopMargin, A4_Width, Row_Height_Foot)
            strTxt = Sales_Print_Ini.Message_3
            e.Graphics.DrawString(strTxt, Font_A, Brushes.Black, R, F_S)

            'sign
            strTxt = "Authorised Signatory"

            ' The signature label reuses Message_3's rectangle, right-aligned, so both share the
            ' last message row.
            e.Graphics.DrawString(strTxt, Font_A, Brushes.Black, R, F_F)

            ' The loop runs Bottom_Skip + 1 times because 0 To n is inclusive, e.g. Bottom_Skip 2
            ' adds 45 units of bottom space.
            For Skip_Row As Integer = 0 To Sales_Print_Ini.Bottom_Skip
                D_TopMargin = D_TopMargin + Row_Height_Foot
            Next

            e.Graphics.DrawString("", Font_A, Brushes.Black, D_LeftMargin, D_TopMargin)
            ' PC_Height records the page's used height, one row below the last position. It is set
            ' only on pages that reach the footer, because break pages return earlier.
            PC_Height = D_TopMargin + Row_Height_Foot
        Catch ex As Exception
            ' Any failure while drawing is reported through ShowErrorMsg with this routine's name.
            ' The page then keeps whatever was already drawn, and the paging fields keep their
            ' last values.
            ShowErrorMsg("Printing", "Print_PrintPage_Sales_WinPrint_Job_33", ex, "", MsgBoxStyle.Critical)
        Finally

        End Try
    End Sub



End Class
