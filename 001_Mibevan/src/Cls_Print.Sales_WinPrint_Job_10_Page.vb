' Prints one page of a sales tax invoice with GDI+ and is called once for each page of a print
' job. Each call draws the whole invoice frame again: an optional logo, company lines placed by
' the Sales_Print_Ini layout settings, a customer block and an invoice block side by side, and a
' column header. It then prints detail rows starting at More_Page_CurRow. When the rows reach the
' footer zone it writes "Continue ...", saves More_Page_CurRow and More_Page_Sno for the next call
' and stops. Otherwise it draws the crate summary, the pending balance summary, the amount in
' words and the closing messages, and records the used height in PC_Height.
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Math
Imports System.Drawing.Printing
Imports RawPrint
Imports System.Data.SqlClient
Imports Newtonsoft.Json
Imports System.ComponentModel
Imports C1.C1Report

Partial Public Class Cls_Print

    ''' <summary>
    ''' Page handler. Reads the bill header from Dv_Head row 0, lines from Dv_Dtl, lookups from
    ''' Dv_Item and Dv_Batch, the customer from Dv_Cust, and the crate and pending figures from
    ''' Dv_Crate and Dv_CustOut_Pend. Paging state moves between calls only through More_Page_CurRow
    ''' and More_Page_Sno, so every exit from the method has to leave both consistent.
    ''' </summary>
    Private Sub Print_PrintPage_Sales_WinPrint_Job_10(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)
        Dim Prn_TitleString As String = String.Empty
        Dim Prn_Dtl_Counter As Integer
        Dim Prn_Title_String As String
        Dim Prn_Title_Counter As Integer
        Dim Item_name As String
        Dim Dummy_Captions As String
        Dim Dummy_Captions2 As String
        Dim Dummy_Captions3 As String
        Dim Col_Name As String
        Dim Col_Caption As String
        Dim Disp_Amt As Double
        Dim Disp_Disc_perc As Double
        Dim Disp_Vat_Perc As Double
        Dim ItemDecimal As Integer
        Dim DeciMal_Place As Integer
        Dim ItemCode As Long
        Dim Disp_Mrp As Double
        Dim Disp_P_Packing As Double
        Dim Disp_Qty As Double
        Dim Disp_Rate As Double
        Dim Disp_OrgRate As Double
        Dim Disp_BasicAmt As Double
        Dim Disp_NetAmt As Double
        Dim Disp_DiscAmt As Double
        Dim Disp_DiscAmt2 As Double
        Dim Disp_RoundOff As Double
        Dim Disp_VatAmt As Double
        Dim Disp_FreightAmt As Double
        Dim Disp_TcsAmt As Double
        Dim Disp_Redeem As Double
        Dim Disp_Exp_Amt As Double
        Dim Disp_Srv_Chrg_Amt As Double
        Dim Disp_Packing_Amt As Double
        Dim Disp_TotalChargesAmt As Double
        Dim Disp_CashRcvd As Double
        Dim Disp_CashReturn As Double
        Dim Disp_CR_Amt As Double
        Dim Disp_DB_Amt As Double
        Dim Disp_Net_Bal As Double
        Dim Head_BasicAmt As Double
        Dim Head_NetAmt As Double
        Dim Head_VatAmt As Double
        Dim Head_DiscAmt As Double
        Dim Head_Disc1_Perc As Double
        Dim Head_Disc1_Amt As Double
        Dim Head_DiscAmt2 As Double
        Dim Head_Disc2_Perc As Double
        Dim Head_Disc2_Amt As Double
        Dim Head_Exp_Amt As Double
        Dim ItemCode_Found As Integer
        Dim Balance_Amt As Double
        Dim Prev_Crate_Bal As Double
        Dim Disp_Qty_Final As Double
        Dim Disp_Qty_String As String
        Dim Cell_Height As Integer

        Dim Batch_Found As Integer
        Dim Disp_Old_Qty As Double
        Dim DeciMal_Place_Max As Integer
        Dim Temp_Crate_Bal As Integer
        Dim Temp_Crate_Rec As Integer
        Dim Temp_Crate_Net_Bal As Integer
        Dim Temp_Crate_Billed As Integer
        Dim Disp_Total_Qty As Double

        Dim Prn_Count As Integer

        ' The margin width is used as the full content width, and every rule and column runs from
        ' x = 0 to this value. For example, a width of 800 gives a customer block of 400 and an
        ' amount column of 160.
        Dim PrnLeft As Integer = e.MarginBounds.Width
        Dim Actual_Left As Integer = 0
        Dim PointY As Integer = 0
        ' Standard row height for the header area. The detail loop and the footer use Cell_Height
        ' instead, which is also 15.
        Dim Disp_Line_Gap As Integer = 15

        Dim Disp_Value_arr As System.Array
        Dim Cust_Name_Value As System.Array

        Dim HeaderFormat As New System.Drawing.StringFormat
        Dim HeaderFormat_Left As New System.Drawing.StringFormat
        Dim HeaderFormat_Right As New System.Drawing.StringFormat
        Dim Display_Font_Drawing As System.Drawing.Font
        Dim Display_Font_Italic As System.Drawing.Font

        Dim Disp_Rect_Item_1 As New System.Drawing.Rectangle
        Dim MyPen As New System.Drawing.Pen(Color.Gray, 1)
        Dim Disp_Rect_Item_4 As New System.Drawing.Rectangle

        Dim Disp_Rect_Nat As New System.Drawing.Rectangle
        Dim Disp_Rect_key As New System.Drawing.Rectangle
        Dim Disp_Rect_Value As New System.Drawing.Rectangle

        Dim Disp_Rect_Nat1 As New System.Drawing.Rectangle
        Dim Disp_Rect_key1 As New System.Drawing.Rectangle
        Dim Disp_Rect_Value1 As New System.Drawing.Rectangle

        Dim Disp_Rect_Item_2 As New System.Drawing.Rectangle
        Dim Disp_Rect_Item_3 As New System.Drawing.Rectangle
        Dim Disp_Rect_Item_6 As New System.Drawing.Rectangle
        Dim Disp_Rect_Item_7 As New System.Drawing.Rectangle
        Dim Disp_Rect_Item_8 As New System.Drawing.Rectangle

        Dim Disp_Font_Type As String = "Verdana"

        Dim Cut_Sheet_ratio As Double = 1

        ' On an A4 cut sheet only the top half of the paper is used. Every footer position, the
        ' page-break threshold and PC_Height are measured from PaperSize.Height multiplied by this
        ' ratio.
        If Prop_Print_A4Cut_Sheet = True Then Cut_Sheet_ratio = 0.5

        ' The names of these three formats do not match their alignment. HeaderFormat is
        ' left-aligned (Near), HeaderFormat_Right is right-aligned (Far), and HeaderFormat_Left is
        ' centred. All three centre text vertically in its rectangle.
        HeaderFormat.Alignment = System.Drawing.StringAlignment.Near
        HeaderFormat.LineAlignment = System.Drawing.StringAlignment.Center

        HeaderFormat_Right.Alignment = System.Drawing.StringAlignment.Far
        HeaderFormat_Right.LineAlignment = System.Drawing.StringAlignment.Center

        HeaderFormat_Left.Alignment = System.Drawing.StringAlignment.Center
        HeaderFormat_Left.LineAlignment = System.Drawing.StringAlignment.Center

        Try
            Fill_Printpage_White(sender, e)

            ' The logo is loaded from disk on every page and disposed right after drawing. If the
            ' file is missing, FromFile throws, control jumps to the Catch, and nothing else on
            ' the page is drawn.
            If Sales_Print_Ini.Image <> String.Empty Then

                Dim Img As Image = System.Drawing.Image.FromFile(Sales_Print_Ini.Image)

                ' A configured width of 0 stretches the logo to the right edge (PrnLeft -
                ' Image_Left). A configured height of 0 falls back to 50.
                Disp_Rect_Item_1 = New Rectangle(Sales_Print_Ini.Image_Left, Sales_Print_Ini.Image_Top, IIf(Sales_Print_Ini.Image_Width <> 0, Sales_Print_Ini.Image_Width, PrnLeft - Sales_Print_Ini.Image_Left), IIf(Sales_Print_Ini.Image_Height <> 0, Sales_Print_Ini.Image_Height, 50))
                e.Graphics.DrawImage(Img, Disp_Rect_Item_1)
                Img.Dispose()

            End If


            Dim DisplayInfo As String

            '1. Comp Name

            DisplayInfo = ""

            DisplayInfo = Prop_CompName
            ' A CompName_Top of -999 hides the company name by blanking its text. The rectangle is
            ' still built and an empty string is drawn, so the layout is unchanged.
            If Sales_Print_Ini.CompName_Top = -999 Then DisplayInfo = ""

            ' The bold font is built first. It is swapped for a regular one only when the Bold
            ' flag is exactly 0, so any other value prints bold. The same pattern is used for both
            ' address lines.
            Display_Font_Drawing = Replace_Print_Font(Display_Font_Drawing, New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Bold))
            If Sales_Print_Ini.CompName_Font_Bold = 0 Then Display_Font_Drawing = Replace_Print_Font(Display_Font_Drawing, New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Regular))
            ' A zero width is written back into Sales_Print_Ini, not into a local variable. Later
            ' pages and later calls therefore see the derived width, PrnLeft - CompName_Left,
            ' instead of 0.
            If Sales_Print_Ini.CompName_Width = 0 Then Sales_Print_Ini.CompName_Width = PrnLeft - Sales_Print_Ini.CompName_Left
            Disp_Rect_Item_1 = New Rectangle(Sales_Print_Ini.CompName_Left, Sales_Print_Ini.CompName_Top, Sales_Print_Ini.CompName_Width, Sales_Print_Ini.CompName_Height)

            ' Only the first letter of the align setting counts, in any case. "L..." is drawn
            ' left, "R..." is drawn right, and anything else, including an empty setting, is
            ' centred.
            If Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(DisplayInfo, Display_Font_Drawing, Brushes.Black, Disp_Rect_Item_1, HeaderFormat)
            ElseIf Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(DisplayInfo, Display_Font_Drawing, Brushes.Black, Disp_Rect_Item_1, HeaderFormat_Right)
            Else
                e.Graphics.DrawString(DisplayInfo, Display_Font_Drawing, Brushes.Black, Disp_Rect_Item_1, HeaderFormat_Left)
            End If

            '1.1 Comp Addr

            Display_Font_Drawing = Replace_Print_Font(Display_Font_Drawing, New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold))
            If Sales_Print_Ini.CompAddr1_Font_Bold = 0 Then Display_Font_Drawing = Replace_Print_Font(Display_Font_Drawing, New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular))

            DisplayInfo = Prop_CompAddr
            If Sales_Print_Ini.CompAddr1_Width = 0 Then Sales_Print_Ini.CompAddr1_Width = PrnLeft - Sales_Print_Ini.CompAddr1_Left
            Disp_Rect_Item_1 = New Rectangle(Sales_Print_Ini.CompAddr1_Left, Sales_Print_Ini.CompAddr1_Top, Sales_Print_Ini.CompAddr1_Width, Sales_Print_Ini.CompAddr1_Height)

            If Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(DisplayInfo, Display_Font_Drawing, Brushes.Black, Disp_Rect_Item_1, HeaderFormat)
            ElseIf Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(DisplayInfo, Display_Font_Drawing, Brushes.Black, Disp_Rect_Item_1, HeaderFormat_Right)
            Else
                e.Graphics.DrawString(DisplayInfo, Display_Font_Drawing, Brushes.Black, Disp_Rect_Item_1, HeaderFormat_Left)
            End If

            '1.2 Comp Addr2

            Display_Font_Drawing = Replace_Print_Font(Display_Font_Drawing, New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold))
            If Sales_Print_Ini.CompAddr2_Font_Bold = 0 Then Display_Font_Drawing = Replace_Print_Font(Display_Font_Drawing, New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular))

            ' Place, city and pin are joined with single spaces after trimming. An empty part
            ' still leaves its separator, for example "Town  560001" when the city is blank.
            DisplayInfo = Prop_CompPlace.Trim & " " & Prop_CompCity.Trim & " " & Prop_CompPin.Trim
            If Sales_Print_Ini.CompAddr2_Width = 0 Then Sales_Print_Ini.CompAddr2_Width = PrnLeft - Sales_Print_Ini.CompAddr2_Left

            Disp_Rect_Item_1 = New Rectangle(Sales_Print_Ini.CompAddr2_Left, Sales_Print_Ini.CompAddr2_Top, Sales_Print_Ini.CompAddr2_Width, Sales_Print_Ini.CompAddr2_Height)

            If Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(DisplayInfo, Display_Font_Drawing, Brushes.Black, Disp_Rect_Item_1, HeaderFormat)
            ElseIf Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(DisplayInfo, Display_Font_Drawing, Brushes.Black, Disp_Rect_Item_1, HeaderFormat_Right)
            Else
                e.Graphics.DrawString(DisplayInfo, Display_Font_Drawing, Brushes.Black, Disp_Rect_Item_1, HeaderFormat_Left)
            End If


            Actual_Left = 0
            ' Vertical flow restarts from the top of the second address line. The configured tops
            ' of the logo, the name and the first address line have no effect on where the GST,
            ' title and customer rows fall.
            PointY = Disp_Rect_Item_1.Y

            'Post Comp addr 2
            '=================

            Display_Font_Drawing = Replace_Print_Font(Display_Font_Drawing, New Font(Disp_Font_Type, 8, FontStyle.Regular))

            ' The GSTIN prefix is blanked when the company TIN is empty or when VAT details are
            ' switched off. The empty string still takes its row.
            DisplayInfo = "GSTin : " & Prop_CompTin.Trim
            If Prop_CompTin.Trim = "" Then DisplayInfo = ""
            If Prop_Print_Vat_Details = False Then DisplayInfo = ""
            PointY = PointY + Disp_Line_Gap
            Disp_Rect_Item_1 = New Rectangle(Actual_Left, PointY, PrnLeft, Disp_Line_Gap)
            e.Graphics.DrawString(DisplayInfo, Display_Font_Drawing, Brushes.Black, Disp_Rect_Item_1, HeaderFormat)

            ' The phone number shares the GSTIN rectangle and is drawn right-aligned, so both sit
            ' on one line at opposite ends.
            DisplayInfo = "Ph " & Prop_CompPhone.Trim
            If Prop_CompPhone.Trim = "" Then DisplayInfo = ""
            e.Graphics.DrawString(DisplayInfo, Display_Font_Drawing, Brushes.Black, Disp_Rect_Item_1, HeaderFormat_Right)


            '1.3. Taxinvoice display
            '=======================

            PointY = PointY + Disp_Line_Gap

            DisplayInfo = "Tax Invoice"
            ' The duplicate marker is appended to the centred title. For example, a reprint shows
            ' "Tax Invoice (Duplicate)".
            If Prop_Duplicate = True Then DisplayInfo = DisplayInfo & " (Duplicate)"
            Disp_Rect_Item_1 = New Rectangle(Actual_Left, PointY, PrnLeft, Disp_Line_Gap)
            Draw_With_Temp_Font(e.Graphics, DisplayInfo, New Font("Verdana", 10, FontStyle.Bold), Brushes.Black, Disp_Rect_Item_1, HeaderFormat_Left)

            PointY = PointY + Disp_Line_Gap

            ' 2.Draw Box
            '=====================
            PointY = PointY + Disp_Line_Gap
            ' The rule is drawn two line gaps below the title row. The black "Customer Details"
            ' bar below it covers the left half. Its rectangle stays in Disp_Rect_Item_1 and is
            ' reused later to place the "Invoice Details" bar.
            e.Graphics.DrawLine(Pens.Gray, Actual_Left, PointY, PrnLeft, PointY)
            Disp_Rect_Item_1 = New Rectangle(Actual_Left, PointY, PrnLeft * 0.5, Disp_Line_Gap)
            MyPen.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid
            MyPen.Color = Color.Black
            ' The bar is filled with the pen's brush, which was just set to solid black. That is
            ' why the caption is drawn in white.
            e.Graphics.FillRectangle(MyPen.Brush, Disp_Rect_Item_1)
            DisplayInfo = "Customer Details"
            e.Graphics.DrawString(DisplayInfo, Display_Font_Drawing, Brushes.White, Disp_Rect_Item_1, HeaderFormat)

            ' Customer rows start one gap plus 3 below the bar. Disp_Rect_Item_4 holds this first
            ' row's rectangle and is later moved to the right half to start the invoice block at
            ' the same height.
            PointY = PointY + (Disp_Line_Gap + 3)
            Disp_Rect_Item_4 = New Rectangle(Actual_Left, PointY, PrnLeft * 0.5, Disp_Line_Gap)


            ' The label column takes 20% of the half width and the value column the remaining 80%.
            ' With PrnLeft = 800 that is 80 and 320.
            Disp_Rect_Item_2 = New Rectangle(Disp_Rect_Item_4.Left, Disp_Rect_Item_4.Top, Disp_Rect_Item_4.Width * 0.2, Disp_Rect_Item_4.Height)
            DisplayInfo = "Name"
            Display_Font_Drawing = Replace_Print_Font(Display_Font_Drawing, New Font(Disp_Font_Type, 8, FontStyle.Regular))
            e.Graphics.DrawString(DisplayInfo, Display_Font_Drawing, Brushes.Black, Disp_Rect_Item_2, HeaderFormat)

            ' Customer values are drawn only when Dv_Cust has a row. Labels always advance, but
            ' value rectangles advance only inside these checks. With no customer row, the value
            ' column is still undefined and nothing is drawn in it.
            If Dv_Cust.Count > 0 Then
                Disp_Rect_Item_3 = New Rectangle(Disp_Rect_Item_2.Left + Disp_Rect_Item_2.Width, Disp_Rect_Item_2.Top, Disp_Rect_Item_4.Width * 0.8, Disp_Rect_Item_2.Height)
                DisplayInfo = Dv_Cust.Item(0)("Cust_Name").ToString
                Display_Font_Drawing = Replace_Print_Font(Display_Font_Drawing, New Font(Disp_Font_Type, 8, FontStyle.Bold))
                e.Graphics.DrawString(DisplayInfo, Display_Font_Drawing, Brushes.Black, Disp_Rect_Item_3, HeaderFormat)
            End If


            Disp_Rect_Item_2 = New Rectangle(Disp_Rect_Item_2.Left, Disp_Rect_Item_2.Top + Disp_Rect_Item_2.Height, Disp_Rect_Item_2.Width, Disp_Rect_Item_2.Height)
            DisplayInfo = "Address"
            Display_Font_Drawing = Replace_Print_Font(Display_Font_Drawing, New Font(Disp_Font_Type, 8, FontStyle.Regular))
            e.Graphics.DrawString(DisplayInfo, Display_Font_Drawing, Brushes.Black, Disp_Rect_Item_2, HeaderFormat)

            If Dv_Cust.Count > 0 Then
                Disp_Rect_Item_3 = New Rectangle(Disp_Rect_Item_3.Left, Disp_Rect_Item_3.Top + Disp_Rect_Item_3.Height, Disp_Rect_Item_3.Width, Disp_Rect_Item_3.Height)
                DisplayInfo = Dv_Cust.Item(0)("Cust_Address_1").ToString
                Display_Font_Drawing = Replace_Print_Font(Display_Font_Drawing, New Font(Disp_Font_Type, 8, FontStyle.Bold))
                e.Graphics.DrawString(DisplayInfo, Display_Font_Drawing, Brushes.Black, Disp_Rect_Item_3, HeaderFormat)
            End If

            If Dv_Cust.Count > 0 Then
                ' The second and third address lines each add a row only when non-empty. The row
                ' gets a blank label and the text drawn bold in the value column, so the address
                ' reads as a continuous block.
                If Dv_Cust.Item(0)("Cust_Address_2").ToString <> String.Empty Then
                    Disp_Rect_Item_2 = New Rectangle(Disp_Rect_Item_2.Left, Disp_Rect_Item_2.Top + Disp_Rect_Item_2.Height, Disp_Rect_Item_2.Width, Disp_Rect_Item_2.Height)
                    DisplayInfo = ""
                    Display_Font_Drawing = Replace_Print_Font(Display_Font_Drawing, New Font(Disp_Font_Type, 8, FontStyle.Regular))
                    e.Graphics.DrawString(DisplayInfo, Display_Font_Drawing, Brushes.Black, Disp_Rect_Item_2, HeaderFormat)

                    Disp_Rect_Item_3 = New Rectangle(Disp_Rect_Item_3.Left, Disp_Rect_Item_3.Top + Disp_Rect_Item_3.Height, Disp_Rect_Item_3.Width, Disp_Rect_Item_3.Height)
                    DisplayInfo = Dv_Cust.Item(0)("Cust_Address_2").ToString
                    Display_Font_Drawing = Replace_Print_Font(Display_Font_Drawing, New Font(Disp_Font_Type, 8, FontStyle.Bold))
                    e.Graphics.DrawString(DisplayInfo, Display_Font_Drawing, Brushes.Black, Disp_Rect_Item_3, HeaderFormat)
                End If

                If Dv_Cust.Item(0)("Cust_Address_3").ToString <> String.Empty Then
                    Disp_Rect_Item_2 = New Rectangle(Disp_Rect_Item_2.Left, Disp_Rect_Item_2.Top + Disp_Rect_Item_2.Height, Disp_Rect_Item_2.Width, Disp_Rect_Item_2.Height)
                    DisplayInfo = ""
                    Display_Font_Drawing = Replace_Print_Font(Display_Font_Drawing, New Font(Disp_Font_Type, 8, FontStyle.Regular))
                    e.Graphics.DrawString(DisplayInfo, Display_Font_Drawing, Brushes.Black, Disp_Rect_Item_2, HeaderFormat)

                    Disp_Rect_Item_3 = New Rectangle(Disp_Rect_Item_3.Left, Disp_Rect_Item_3.Top + Disp_Rect_Item_3.Height, Disp_Rect_Item_3.Width, Disp_Rect_Item_3.Height)
                    DisplayInfo = Dv_Cust.Item(0)("Cust_Address_3").ToString
                    Display_Font_Drawing = Replace_Print_Font(Display_Font_Drawing, New Font(Disp_Font_Type, 8, FontStyle.Bold))
                    e.Graphics.DrawString(DisplayInfo, Display_Font_Drawing, Brushes.Black, Disp_Rect_Item_3, HeaderFormat)
                End If
            End If

            ' Place, City and Phone always add a label row. The block is therefore at least five
            ' rows tall: Name, Address, Place, City and Phone.
            Disp_Rect_Item_2 = New Rectangle(Disp_Rect_Item_2.Left, Disp_Rect_Item_2.Top + Disp_Rect_Item_2.Height, Disp_Rect_Item_2.Width, Disp_Rect_Item_2.Height)
            DisplayInfo = "Place"
            Display_Font_Drawing = Replace_Print_Font(Display_Font_Drawing, New Font(Disp_Font_Type, 8, FontStyle.Regular))
            e.Graphics.DrawString(DisplayInfo, Display_Font_Drawing, Brushes.Black, Disp_Rect_Item_2, HeaderFormat)

            If Dv_Cust.Count > 0 Then
                Disp_Rect_Item_3 = New Rectangle(Disp_Rect_Item_3.Left, Disp_Rect_Item_3.Top + Disp_Rect_Item_3.Height, Disp_Rect_Item_3.Width, Disp_Rect_Item_3.Height)
                DisplayInfo = Dv_Cust.Item(0)("Cust_Place").ToString
                Display_Font_Drawing = Replace_Print_Font(Display_Font_Drawing, New Font(Disp_Font_Type, 8, FontStyle.Bold))
                e.Graphics.DrawString(DisplayInfo, Display_Font_Drawing, Brushes.Black, Disp_Rect_Item_3, HeaderFormat)
            End If

            Disp_Rect_Item_2 = New Rectangle(Disp_Rect_Item_2.Left, Disp_Rect_Item_2.Top + Disp_Rect_Item_2.Height, Disp_Rect_Item_2.Width, Disp_Rect_Item_2.Height)
            DisplayInfo = "City"
            Display_Font_Drawing = Replace_Print_Font(Display_Font_Drawing, New Font(Disp_Font_Type, 8, FontStyle.Regular))
            e.Graphics.DrawString(DisplayInfo, Display_Font_Drawing, Brushes.Black, Disp_Rect_Item_2, HeaderFormat)

            If Dv_Cust.Count > 0 Then
                Disp_Rect_Item_3 = New Rectangle(Disp_Rect_Item_3.Left, Disp_Rect_Item_3.Top + Disp_Rect_Item_3.Height, Disp_Rect_Item_3.Width, Disp_Rect_Item_3.Height)
                DisplayInfo = Dv_Cust.Item(0)("Cust_City").ToString
                ' A pin code is appended after a comma only when present, for example "Pune,
                ' 411001". A blank pin leaves the city alone.
                If Dv_Cust.Item(0)("Cust_PinCode").ToString <> String.Empty Then DisplayInfo = DisplayInfo & ", " & Dv_Cust.Item(0)("Cust_PinCode").ToString
                Display_Font_Drawing = Replace_Print_Font(Display_Font_Drawing, New Font(Disp_Font_Type, 8, FontStyle.Bold))
                e.Graphics.DrawString(DisplayInfo, Display_Font_Drawing, Brushes.Black, Disp_Rect_Item_3, HeaderFormat)
            End If

            Disp_Rect_Item_2 = New Rectangle(Disp_Rect_Item_2.Left, Disp_Rect_Item_2.Top + Disp_Rect_Item_2.Height, Disp_Rect_Item_2.Width, Disp_Rect_Item_2.Height)
            DisplayInfo = "Phone"
            Display_Font_Drawing = Replace_Print_Font(Display_Font_Drawing, New Font(Disp_Font_Type, 8, FontStyle.Regular))
            e.Graphics.DrawString(DisplayInfo, Display_Font_Drawing, Brushes.Black, Disp_Rect_Item_2, HeaderFormat)

            If Dv_Cust.Count > 0 Then
                Disp_Rect_Item_3 = New Rectangle(Disp_Rect_Item_3.Left, Disp_Rect_Item_3.Top + Disp_Rect_Item_3.Height, Disp_Rect_Item_3.Width, Disp_Rect_Item_3.Height)
                DisplayInfo = Dv_Cust.Item(0)("Cust_Mobile").ToString
                Display_Font_Drawing = Replace_Print_Font(Display_Font_Drawing, New Font(Disp_Font_Type, 8, FontStyle.Bold))
                e.Graphics.DrawString(DisplayInfo, Display_Font_Drawing, Brushes.Black, Disp_Rect_Item_3, HeaderFormat)
            End If

            If Dv_Cust.Count > 0 Then
                ' The Gst row is added only for customers with a GST number. Without one, the
                ' customer block stays at five to seven rows.
                If Dv_Cust.Item(0)("Cust_Gst_Number").ToString <> String.Empty Then
                    Disp_Rect_Item_2 = New Rectangle(Disp_Rect_Item_2.Left, Disp_Rect_Item_2.Top + Disp_Rect_Item_2.Height, Disp_Rect_Item_2.Width, Disp_Rect_Item_2.Height)
                    DisplayInfo = "Gst"
                    Display_Font_Drawing = Replace_Print_Font(Display_Font_Drawing, New Font(Disp_Font_Type, 8, FontStyle.Regular))
                    e.Graphics.DrawString(DisplayInfo, Display_Font_Drawing, Brushes.Black, Disp_Rect_Item_2, HeaderFormat)

                    Disp_Rect_Item_3 = New Rectangle(Disp_Rect_Item_3.Left, Disp_Rect_Item_3.Top + Disp_Rect_Item_3.Height, Disp_Rect_Item_3.Width, Disp_Rect_Item_3.Height)
                    DisplayInfo = Dv_Cust.Item(0)("Cust_Gst_Number").ToString
                    Display_Font_Drawing = Replace_Print_Font(Display_Font_Drawing, New Font(Disp_Font_Type, 8, FontStyle.Bold))
                    e.Graphics.DrawString(DisplayInfo, Display_Font_Drawing, Brushes.Black, Disp_Rect_Item_3, HeaderFormat)
                End If
            End If

            '3. Invoice Details Box
            '=====================

            PointY = Disp_Rect_Item_2.Top + Disp_Rect_Item_2.Height + 3

            ' The "Customer Details" bar rectangle is shifted right by its own width, so this bar
            ' fills the right half on the same row. PointY was already set from the bottom of the
            ' customer block. Since the customer block has at least five rows and this block has
            ' three, the table rule at PointY always clears both.
            Disp_Rect_Item_1 = New Rectangle(Disp_Rect_Item_1.Left + Disp_Rect_Item_1.Width, Disp_Rect_Item_1.Top, Disp_Rect_Item_1.Width, Disp_Rect_Item_1.Height)
            MyPen.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid
            MyPen.Color = Color.Black
            e.Graphics.FillRectangle(MyPen.Brush, Disp_Rect_Item_1)
            DisplayInfo = "Invoice Details"
            Display_Font_Drawing = Replace_Print_Font(Display_Font_Drawing, New Font(Disp_Font_Type, 8, FontStyle.Regular))
            e.Graphics.DrawString(DisplayInfo, Display_Font_Drawing, Brushes.White, Disp_Rect_Item_1, HeaderFormat_Right)

            ' The invoice block starts at the top of the first customer row in the right half.
            ' Labels take 70% and values 30%, both right-aligned, which pushes the figures to the
            ' page edge.
            Disp_Rect_Item_4 = New Rectangle(Disp_Rect_Item_4.Left + Disp_Rect_Item_4.Width, Disp_Rect_Item_4.Top, Disp_Rect_Item_4.Width, Disp_Rect_Item_4.Height)
            Disp_Rect_Item_2 = New Rectangle(Disp_Rect_Item_4.Left, Disp_Rect_Item_4.Top, Disp_Rect_Item_4.Width * 0.7, Disp_Rect_Item_4.Height)
            DisplayInfo = "Date"
            Display_Font_Drawing = Replace_Print_Font(Display_Font_Drawing, New Font(Disp_Font_Type, 8, FontStyle.Regular))
            e.Graphics.DrawString(DisplayInfo, Display_Font_Drawing, Brushes.Black, Disp_Rect_Item_2, HeaderFormat_Right)

            Disp_Rect_Item_3 = New Rectangle(Disp_Rect_Item_2.Left + Disp_Rect_Item_2.Width, Disp_Rect_Item_2.Top, Disp_Rect_Item_4.Width * 0.3, Disp_Rect_Item_2.Height)
            ' Assumes Dv_Head has at least one row. The bill date prints day first, for example
            ' "05/03/2024".
            DisplayInfo = Format(Dv_Head.Item(0)("Bill_Date"), "dd/MM/yyyy")
            Display_Font_Drawing = Replace_Print_Font(Display_Font_Drawing, New Font(Disp_Font_Type, 8, FontStyle.Bold))
            e.Graphics.DrawString(DisplayInfo, Display_Font_Drawing, Brushes.Black, Disp_Rect_Item_3, HeaderFormat_Right)

            Disp_Rect_Item_2 = New Rectangle(Disp_Rect_Item_2.Left, Disp_Rect_Item_2.Top + Disp_Rect_Item_2.Height, Disp_Rect_Item_2.Width, Disp_Rect_Item_2.Height)
            DisplayInfo = "Number"
            Display_Font_Drawing = Replace_Print_Font(Display_Font_Drawing, New Font(Disp_Font_Type, 8, FontStyle.Regular))
            e.Graphics.DrawString(DisplayInfo, Display_Font_Drawing, Brushes.Black, Disp_Rect_Item_2, HeaderFormat_Right)

            Disp_Rect_Item_3 = New Rectangle(Disp_Rect_Item_3.Left, Disp_Rect_Item_3.Top + Disp_Rect_Item_3.Height, Disp_Rect_Item_3.Width, Disp_Rect_Item_3.Height)
            DisplayInfo = Dv_Head.Item(0)("Bill_Ref_No").ToString
            Display_Font_Drawing = Replace_Print_Font(Display_Font_Drawing, New Font(Disp_Font_Type, 8, FontStyle.Bold))
            e.Graphics.DrawString(DisplayInfo, Display_Font_Drawing, Brushes.Black, Disp_Rect_Item_3, HeaderFormat_Right)

            Disp_Rect_Item_2 = New Rectangle(Disp_Rect_Item_2.Left, Disp_Rect_Item_2.Top + Disp_Rect_Item_2.Height, Disp_Rect_Item_2.Width, Disp_Rect_Item_2.Height)
            DisplayInfo = "Amount"
            Display_Font_Drawing = Replace_Print_Font(Display_Font_Drawing, New Font(Disp_Font_Type, 8, FontStyle.Regular))
            e.Graphics.DrawString(DisplayInfo, Display_Font_Drawing, Brushes.Black, Disp_Rect_Item_2, HeaderFormat_Right)

            Disp_Rect_Item_3 = New Rectangle(Disp_Rect_Item_3.Left, Disp_Rect_Item_3.Top + Disp_Rect_Item_3.Height, Disp_Rect_Item_3.Width, Disp_Rect_Item_3.Height)
            ' The net amount goes through Val on its string form, so a null value prints as zero
            ' in the Format_AmtWithPaise pattern.
            DisplayInfo = Format(Val(Dv_Head.Item(0)("Bill_Net_Amt").ToString), Format_AmtWithPaise)
            Display_Font_Drawing = Replace_Print_Font(Display_Font_Drawing, New Font(Disp_Font_Type, 8, FontStyle.Bold))
            e.Graphics.DrawString(DisplayInfo, Display_Font_Drawing, Brushes.Black, Disp_Rect_Item_3, HeaderFormat_Right)

            '4. Header
            '=========

            '4.1. Sno
            '========

            e.Graphics.DrawLine(Pens.Gray, Actual_Left, PointY, PrnLeft, PointY)

            ' Column widths as fractions of PrnLeft: Sno 5%, Description 39%, Crate 12%, Net.Wt
            ' 12%, Rate 12%, three zero-width slots, and Amount 20%, which totals 100%. With 800
            ' that gives 40, 312, 96, 96, 96, 0, 0, 0 and 160. The detail rows rebuild the same
            ' chain, so any change here must be repeated there.
            Disp_Rect_key = New Rectangle(Actual_Left, PointY + 2, PrnLeft * 0.05, Disp_Line_Gap)
            Disp_Rect_Value = New Rectangle(Disp_Rect_key.Left + Disp_Rect_key.Width, Disp_Rect_key.Top, PrnLeft * 0.39, Disp_Line_Gap)
            Disp_Rect_key1 = New Rectangle(Disp_Rect_Value.Left + Disp_Rect_Value.Width, Disp_Rect_Value.Top, PrnLeft * 0.12, Disp_Line_Gap)
            Disp_Rect_Value1 = New Rectangle(Disp_Rect_key1.Left + Disp_Rect_key1.Width, Disp_Rect_key1.Top, PrnLeft * 0.12, Disp_Line_Gap)
            Disp_Rect_Nat = New Rectangle(Disp_Rect_Value1.Left + Disp_Rect_Value1.Width, Disp_Rect_Value1.Top, PrnLeft * 0.12, Disp_Line_Gap)
            ' These three zero-width rectangles keep the chain of Left + Width offsets intact.
            ' Giving any of them a width shifts the Amount column right by that much.
            Disp_Rect_Nat1 = New Rectangle(Disp_Rect_Nat.Left + Disp_Rect_Nat.Width, Disp_Rect_Nat.Top, PrnLeft * 0, Disp_Line_Gap)
            Disp_Rect_Item_6 = New Rectangle(Disp_Rect_Nat1.Left + Disp_Rect_Nat1.Width, Disp_Rect_Nat1.Top, PrnLeft * 0, Disp_Line_Gap)
            Disp_Rect_Item_7 = New Rectangle(Disp_Rect_Item_6.Left + Disp_Rect_Item_6.Width, Disp_Rect_Item_6.Top, PrnLeft * 0.0, Disp_Line_Gap)
            Disp_Rect_Item_8 = New Rectangle(Disp_Rect_Item_7.Left + Disp_Rect_Item_7.Width, Disp_Rect_Item_7.Top, PrnLeft * 0.2, Disp_Line_Gap)
            Display_Font_Italic = Replace_Print_Font(Display_Font_Italic, New Font(Disp_Font_Type, 8, FontStyle.Bold))

            ' Captions are mapped by rectangle, not by draw order. "Crate" goes into
            ' Disp_Rect_key1, the third column, and "Net.Wt" into Disp_Rect_Value1, the fourth.
            e.Graphics.DrawString("Sno", Display_Font_Italic, Brushes.Black, Disp_Rect_key, HeaderFormat)
            e.Graphics.DrawString("Description", Display_Font_Italic, Brushes.Black, Disp_Rect_Value, HeaderFormat)
            e.Graphics.DrawString("Net.Wt", Display_Font_Italic, Brushes.Black, Disp_Rect_Value1, HeaderFormat_Right)
            e.Graphics.DrawString("Rate", Display_Font_Italic, Brushes.Black, Disp_Rect_Nat, HeaderFormat_Right)
            e.Graphics.DrawString("Crate", Display_Font_Italic, Brushes.Black, Disp_Rect_key1, HeaderFormat_Right)
            e.Graphics.DrawString("Amount", Display_Font_Italic, Brushes.Black, Disp_Rect_Item_8, HeaderFormat_Right)
            ' The header row is one gap plus 2 tall. The detail loop starts its first row from the
            ' bottom of the header's Disp_Rect_Value, not from this PointY.
            PointY = PointY + (Disp_Line_Gap + 2)
            e.Graphics.DrawLine(Pens.Gray, Actual_Left, PointY, PrnLeft, PointY)

            '4.2 Details
            '===========

            'Reset Page Disp
            Prn_Count = More_Page_Sno

            ' Header totals are read through Val on the field text, so DBNull or non-numeric
            ' values become 0 instead of throwing. Of these, only Head_NetAmt feeds the footer
            ' below.
            Head_BasicAmt = Val(Dv_Head.Item(0)("Bill_Basic_Amt").ToString & "")
            Head_NetAmt = Val(Dv_Head.Item(0)("Bill_Net_Amt").ToString & "")
            Head_VatAmt = Val(Dv_Head.Item(0)("Bill_Vat_Amt").ToString & "")

            Head_DiscAmt = Val(Dv_Head.Item(0)("Bill_Item_Disc_Amt").ToString & "")
            Head_Disc1_Perc = Val(Dv_Head.Item(0)("Bill_Cash_Disc1_Perc").ToString & "")
            Head_Disc1_Amt = Val(Dv_Head.Item(0)("Bill_Cash_Disc1_Amt").ToString & "")

            Head_DiscAmt2 = Val(Dv_Head.Item(0)("Bill_Item_Disc2_Amt").ToString & "")
            Head_Disc2_Perc = Val(Dv_Head.Item(0)("Bill_Cash_Disc2_Perc").ToString & "")
            Head_Disc2_Amt = Val(Dv_Head.Item(0)("Bill_Cash_Disc2_Amt").ToString & "")

            Head_Exp_Amt = Val(Dv_Head.Item(0)("Bill_Exchange_amt").ToString & "")
            Disp_Srv_Chrg_Amt = Val(Dv_Head.Item(0)("Bill_Paym_SrvChrg_Amt").ToString & "")
            Disp_TcsAmt = Val(Dv_Head.Item(0)("Bill_TCS_Amt").ToString & "")
            Disp_Packing_Amt = Val(Dv_Head.Item(0)("Bill_Packing_Amt").ToString & "")
            Disp_FreightAmt = Val(Dv_Head.Item(0)("Bill_Freight_Amt").ToString & "")
            Disp_RoundOff = Val(Dv_Head.Item(0)("Bill_Round_Off_Amt").ToString & "")

            Disp_Redeem = Val(Dv_Head.Item(0)("Bill_Redeem_Dis_amt").ToString & "")
            Disp_CashRcvd = Val(Dv_Head.Item(0)("Bill_Paym_Cash_Tender").ToString & "")
            Disp_CashReturn = Val(Dv_Head.Item(0)("Bill_Paym_Cash_Return").ToString & "")

            ' Detail rows use regular 8-point text and a fixed 15-unit cell height. Cell_Height
            ' also scales every footer offset below.
            Disp_Total_Qty = Val(Dv_Head.Item(0)("Bill_Total_Qty").ToString & "")

            Display_Font_Italic = Replace_Print_Font(Display_Font_Italic, New Font(Disp_Font_Type, 8, FontStyle.Regular))
            Cell_Height = 15

            ' Resumes at the row saved by the previous page, or at 0 on the first page. Prn_Count
            ' was just seeded from More_Page_Sno so that serial numbers carry on across pages.
            For Prn_Dtl_Counter = More_Page_CurRow To Dv_Dtl.Count - 1


                ' Voided lines are skipped before the serial is incremented, so they consume no
                ' serial number and no vertical space.
                If Val(Dv_Dtl.Item(Prn_Dtl_Counter)("Bill_Void_Qty").ToString & "") <> 0 Then Continue For
                ItemCode = Val(Dv_Dtl.Item(Prn_Dtl_Counter)("Bill_Item_Code").ToString & "")
                Disp_Qty = Val(Dv_Dtl.Item(Prn_Dtl_Counter)("Bill_Qty").ToString & "")
                Disp_Rate = Val(Dv_Dtl.Item(Prn_Dtl_Counter)("Bill_Selling").ToString & "")
                Disp_BasicAmt = Val(Dv_Dtl.Item(Prn_Dtl_Counter)("Bill_Basic_Amt").ToString & "")
                Disp_NetAmt = Val(Dv_Dtl.Item(Prn_Dtl_Counter)("Bill_Net_Amt").ToString & "")
                Disp_Disc_perc = Val(Dv_Dtl.Item(Prn_Dtl_Counter)("Bill_Item_Disc_Perc").ToString & "")
                Disp_DiscAmt = Val(Dv_Dtl.Item(Prn_Dtl_Counter)("Bill_Item_Disc_Amt").ToString & "")
                Disp_DiscAmt2 = Val(Dv_Dtl.Item(Prn_Dtl_Counter)("Bill_Item_Disc2_Amt").ToString & "")
                Disp_Exp_Amt = Val(Dv_Dtl.Item(Prn_Dtl_Counter)("Bill_Exchange_amt").ToString & "")
                Disp_Vat_Perc = Val(Dv_Dtl.Item(Prn_Dtl_Counter)("Bill_Vat_Perc").ToString & "")
                Disp_VatAmt = Val(Dv_Dtl.Item(Prn_Dtl_Counter)("Bill_Vat_Amt").ToString & "")

                'Mrp
                '====
                Batch_Found = Dv_Batch.Find(Val(Dv_Dtl.Item(Prn_Dtl_Counter)("Bill_Batch_Code").ToString & ""))
                ' MRP defaults to the value stored on the line. It is replaced by the batch MRP
                ' when the batch code is found in Dv_Batch.
                Disp_Mrp = Val(Dv_Dtl.Item(Prn_Dtl_Counter)("Bill_MRP").ToString & "")
                If Batch_Found >= 0 Then Disp_Mrp = Val(Dv_Batch.Item(Batch_Found)("Batch_Mrp") & "")

                'Item
                '====
                ItemCode_Found = Dv_Item.Find(ItemCode)
                ' The item master name, trimmed and upper-cased, wins over the name stored on the
                ' bill line when the item code is found. Unknown items keep the line's own name
                ' and show whole-number quantities.
                Item_name = Trim(Dv_Dtl.Item(Prn_Dtl_Counter)("Bill_Item_Name").ToString & "").ToUpper
                ItemDecimal = 0
                If ItemCode_Found >= 0 Then
                    Item_name = Trim(Dv_Item.Item(ItemCode_Found)("item_name").ToString & "").ToUpper
                    ItemDecimal = Val(Dv_Item.Item(ItemCode_Found)("item_decimal").ToString & "")
                End If

                'Printing
                '========
                Prn_Count = Prn_Count + 1
                ' The quantity format follows the item's decimal setting. With 0, 12.5 prints
                ' using "#0". With 3, it prints "12.500" using "#0.000".
                Disp_Qty_String = Format(Disp_Qty, IIf(ItemDecimal = 0, "#0", "#0." & New String("0"c, ItemDecimal)))
                If ItemDecimal > DeciMal_Place_Max Then DeciMal_Place_Max = ItemDecimal ' Derive the Max Deci Mal Place

                ' The next row sits 2 below the previous row's description cell, or below the
                ' header on the first iteration. The row's final top is PointY + 2.
                PointY = Disp_Rect_Value.Top + Disp_Rect_Value.Height + 2
                ' Page-break test. On A4 (PaperSize.Height 1169, in hundredths of an inch) at
                ' ratio 1, a row breaks once PointY reaches 1169 - 13*15 = 974. As a cut sheet the
                ' limit is 584.5 - 195 = 389.5. This keeps rows clear of the footer rule drawn at
                ' 12 cells above the bottom.
                If PointY >= CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Height * Cut_Sheet_ratio - (Cell_Height * 13) Then
                    ' On a continued page, only the footer separator and "Continue ..." (2 cells
                    ' above the bottom) are drawn. Totals and balances appear only on the page
                    ' where the rows run out.
                    e.Graphics.DrawLine(Pens.Gray, Actual_Left, CInt(CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Height * Cut_Sheet_ratio) - (Cell_Height * 12), PrnLeft, CInt(CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Height * Cut_Sheet_ratio) - (Cell_Height * 12))

                    PointY = CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Height * Cut_Sheet_ratio - (Cell_Height * 2)

                    Disp_Rect_Item_1 = New Rectangle(Actual_Left, PointY, PrnLeft, Cell_Height)
                    DisplayInfo = "Continue ..."
                    e.Graphics.DrawString(DisplayInfo, Display_Font_Italic, Brushes.Black, Disp_Rect_Item_1, HeaderFormat_Right)

                    e.HasMorePages = True
                    ' The row that did not fit is saved as the next page's starting row, so it is
                    ' printed there. Prn_Count was already incremented for it, so 1 is taken off
                    ' to let that row keep its serial number. Exit Sub still runs the Finally
                    ' block.
                    More_Page_CurRow = Prn_Dtl_Counter
                    More_Page_Sno = Prn_Count - 1
                    Exit Sub
                End If

                ' Per-row rectangles repeat the header's column fractions exactly, so figures line
                ' up under their captions.
                Disp_Rect_key = New Rectangle(Actual_Left, PointY + 2, PrnLeft * 0.05, Disp_Line_Gap)
                Disp_Rect_Value = New Rectangle(Disp_Rect_key.Left + Disp_Rect_key.Width, Disp_Rect_key.Top, PrnLeft * 0.39, Disp_Line_Gap)
                Disp_Rect_key1 = New Rectangle(Disp_Rect_Value.Left + Disp_Rect_Value.Width, Disp_Rect_Value.Top, PrnLeft * 0.12, Disp_Line_Gap)
                Disp_Rect_Value1 = New Rectangle(Disp_Rect_key1.Left + Disp_Rect_key1.Width, Disp_Rect_key1.Top, PrnLeft * 0.12, Disp_Line_Gap)
                Disp_Rect_Nat = New Rectangle(Disp_Rect_Value1.Left + Disp_Rect_Value1.Width, Disp_Rect_Value1.Top, PrnLeft * 0.12, Disp_Line_Gap)
                Disp_Rect_Nat1 = New Rectangle(Disp_Rect_Nat.Left + Disp_Rect_Nat.Width, Disp_Rect_Nat.Top, PrnLeft * 0, Disp_Line_Gap)
                Disp_Rect_Item_6 = New Rectangle(Disp_Rect_Nat1.Left + Disp_Rect_Nat1.Width, Disp_Rect_Nat1.Top, PrnLeft * 0, Disp_Line_Gap)
                Disp_Rect_Item_7 = New Rectangle(Disp_Rect_Item_6.Left + Disp_Rect_Item_6.Width, Disp_Rect_Item_6.Top, PrnLeft * 0.0, Disp_Line_Gap)
                Disp_Rect_Item_8 = New Rectangle(Disp_Rect_Item_7.Left + Disp_Rect_Item_7.Width, Disp_Rect_Item_7.Top, PrnLeft * 0.2, Disp_Line_Gap)

                ' The running serial is passed straight to DrawString and converted to text
                ' implicitly.
                e.Graphics.DrawString(Prn_Count, Display_Font_Italic, Brushes.Black, Disp_Rect_key, HeaderFormat)
                e.Graphics.DrawString(Item_name, Display_Font_Italic, Brushes.Black, Disp_Rect_Value, HeaderFormat)
                e.Graphics.DrawString(Format(Disp_Rate, Format_AmtWithPaise), Display_Font_Italic, Brushes.Black, Disp_Rect_Nat, HeaderFormat_Right)
                ' The crate count is printed only on the row at index 0 of Dv_Dtl. It does not
                ' appear on continuation pages, and it does not appear at all when that first row
                ' is voided. A missing or empty Dv_Crate prints 0.
                If Prn_Dtl_Counter = 0 Then
                    Temp_Crate_Billed = 0
                    If Not Dv_Crate Is Nothing Then
                        If Dv_Crate.Count > 0 Then
                            Temp_Crate_Billed = Val(Dv_Crate.Item(0)("Billed") & "")
                        End If
                    End If
                    e.Graphics.DrawString(Format(Val(Temp_Crate_Billed), "#0"), Display_Font_Italic, Brushes.Black, Disp_Rect_key1, HeaderFormat_Right)
                End If

                ' Net weight uses the per-item decimal string built above. The Amount column shows
                ' the line net amount, not the basic amount.
                e.Graphics.DrawString(Disp_Qty_String, Display_Font_Italic, Brushes.Black, Disp_Rect_Value1, HeaderFormat_Right)
                e.Graphics.DrawString(Format(Disp_NetAmt, Format_AmtWithPaise), Display_Font_Italic, Brushes.Black, Disp_Rect_Item_8, HeaderFormat_Right)

            Next
            ' When the For loop finishes without a break, its counter ends one past the last index
            ' (Dv_Dtl.Count). The test below then holds, and the saved row resets to 0 for the
            ' next job. An empty Dv_Dtl ends with 0 >= -1 and also resets.
            More_Page_CurRow = Prn_Dtl_Counter

            If Prn_Dtl_Counter >= Dv_Dtl.Count - 1 Then
                More_Page_CurRow = 0
                e.HasMorePages = False
            End If

            ' The footer separator is 12 cells above the usable bottom, the same y as in the
            ' page-break branch. On A4 at ratio 1 that is 1169 - 180 = 989.
            e.Graphics.DrawLine(Pens.Gray, Actual_Left, CInt(CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Height * Cut_Sheet_ratio) - (Cell_Height * 12), PrnLeft, CInt(CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Height * Cut_Sheet_ratio) - (Cell_Height * 12))

            ' Crate figures default to 0 when Dv_Crate is Nothing or empty. Being Integers, any
            ' fractional Val result is rounded on assignment.
            Temp_Crate_Bal = 0
            Temp_Crate_Rec = 0
            Temp_Crate_Net_Bal = 0
            Temp_Crate_Billed = 0
            If Not Dv_Crate Is Nothing Then
                If Dv_Crate.Count > 0 Then

                    Temp_Crate_Bal = Val(Dv_Crate.Item(0)("Bal") & "")

                    ' Receipts are stored as absolute values, and the old balance adds them back
                    ' onto Bal. For example, Bal 10 and rec -4 give Recd 4, Old Bal 14 and, with
                    ' Billed 6, Total 20 and Net Bal 16. Total minus Recd always equals Net Bal.
                    Temp_Crate_Rec = Math.Abs(Val(Dv_Crate.Item(0)("rec") & ""))
                    Temp_Crate_Net_Bal = Val(Temp_Crate_Bal) + Temp_Crate_Rec
                    Temp_Crate_Billed = Val(Dv_Crate.Item(0)("Billed") & "")
                End If
            End If

            '5.3. Totals
            '===========
            'crate
            Disp_Rect_Item_1 = New Rectangle(Actual_Left, CInt(CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Height * Cut_Sheet_ratio) - (Cell_Height * 12), PrnLeft * 0.3, Cell_Height)

            ' Left footer block at 30% width, split into a right-aligned label half and value
            ' half. Rows step down by Cell_Height from the footer separator.
            Disp_Rect_Item_2 = New Rectangle(Disp_Rect_Item_1.Left, Disp_Rect_Item_1.Top, Disp_Rect_Item_1.Width * 0.5, Cell_Height)
            Disp_Rect_Item_3 = New Rectangle(Disp_Rect_Item_2.Left + Disp_Rect_Item_2.Width, Disp_Rect_Item_2.Top, Disp_Rect_Item_1.Width * 0.5, Cell_Height)
            e.Graphics.DrawString("Crate Old Bal :", Display_Font_Italic, Brushes.Black, Disp_Rect_Item_2, HeaderFormat_Right)
            ' Each value is drawn bold and the font switched back to regular at once, so the next
            ' label is regular. Keep this toggle paired when adding rows.
            Display_Font_Italic = Replace_Print_Font(Display_Font_Italic, New Font(Disp_Font_Type, 8, FontStyle.Bold))
            e.Graphics.DrawString(Format(Val(Temp_Crate_Net_Bal), Format_AmtWithPaise), Display_Font_Italic, Brushes.Black, Disp_Rect_Item_3, HeaderFormat_Right)
            Display_Font_Italic = Replace_Print_Font(Display_Font_Italic, New Font(Disp_Font_Type, 8, FontStyle.Regular))
            Disp_Rect_Item_1 = New Rectangle(Actual_Left, Disp_Rect_Item_1.Top + Disp_Rect_Item_1.Height, PrnLeft * 0.3, Cell_Height)

            Disp_Rect_Item_2 = New Rectangle(Disp_Rect_Item_1.Left, Disp_Rect_Item_1.Top, Disp_Rect_Item_1.Width * 0.5, Cell_Height)
            Disp_Rect_Item_3 = New Rectangle(Disp_Rect_Item_2.Left + Disp_Rect_Item_2.Width, Disp_Rect_Item_2.Top, Disp_Rect_Item_1.Width * 0.5, Cell_Height)
            e.Graphics.DrawString("Crate Total :", Display_Font_Italic, Brushes.Black, Disp_Rect_Item_2, HeaderFormat_Right)
            Display_Font_Italic = Replace_Print_Font(Display_Font_Italic, New Font(Disp_Font_Type, 8, FontStyle.Bold))
            e.Graphics.DrawString(Format(Val(Temp_Crate_Net_Bal) + Val(Temp_Crate_Billed), Format_AmtWithPaise), Display_Font_Italic, Brushes.Black, Disp_Rect_Item_3, HeaderFormat_Right)
            Display_Font_Italic = Replace_Print_Font(Display_Font_Italic, New Font(Disp_Font_Type, 8, FontStyle.Regular))

            Disp_Rect_Item_1 = New Rectangle(Actual_Left, Disp_Rect_Item_1.Top + Disp_Rect_Item_1.Height, PrnLeft * 0.3, Cell_Height)

            Disp_Rect_Item_2 = New Rectangle(Disp_Rect_Item_1.Left, Disp_Rect_Item_1.Top, Disp_Rect_Item_1.Width * 0.5, Cell_Height)
            Disp_Rect_Item_3 = New Rectangle(Disp_Rect_Item_2.Left + Disp_Rect_Item_2.Width, Disp_Rect_Item_2.Top, Disp_Rect_Item_1.Width * 0.5, Cell_Height)
            e.Graphics.DrawString("(-) Crate Recd :", Display_Font_Italic, Brushes.Black, Disp_Rect_Item_2, HeaderFormat_Right)
            Display_Font_Italic = Replace_Print_Font(Display_Font_Italic, New Font(Disp_Font_Type, 8, FontStyle.Bold))
            e.Graphics.DrawString(Format(Val(Temp_Crate_Rec), Format_AmtWithPaise), Display_Font_Italic, Brushes.Black, Disp_Rect_Item_3, HeaderFormat_Right)
            Display_Font_Italic = Replace_Print_Font(Display_Font_Italic, New Font(Disp_Font_Type, 8, FontStyle.Regular))

            Disp_Rect_Item_1 = New Rectangle(Actual_Left, Disp_Rect_Item_1.Top + Disp_Rect_Item_1.Height, PrnLeft * 0.3, Cell_Height)

            Disp_Rect_Item_2 = New Rectangle(Disp_Rect_Item_1.Left, Disp_Rect_Item_1.Top, Disp_Rect_Item_1.Width * 0.5, Cell_Height)
            Disp_Rect_Item_3 = New Rectangle(Disp_Rect_Item_2.Left + Disp_Rect_Item_2.Width, Disp_Rect_Item_2.Top, Disp_Rect_Item_1.Width * 0.5, Cell_Height)
            ' Two rules 2 units apart form a double underline above the net figure. The Net Bal
            ' row is then placed only 5 below this row's top, so it overlaps the rule row.
            e.Graphics.DrawLine(Pens.Gray, Disp_Rect_Item_3.Left, Disp_Rect_Item_3.Top, Disp_Rect_Item_3.Left + Disp_Rect_Item_3.Width, Disp_Rect_Item_3.Top)
            e.Graphics.DrawLine(Pens.Gray, Disp_Rect_Item_3.Left, Disp_Rect_Item_3.Top + 2, Disp_Rect_Item_3.Left + Disp_Rect_Item_3.Width, Disp_Rect_Item_3.Top + 2)

            Disp_Rect_Item_1 = New Rectangle(Actual_Left, Disp_Rect_Item_1.Top + 5, PrnLeft * 0.3, Cell_Height)
            Disp_Rect_Item_2 = New Rectangle(Disp_Rect_Item_1.Left, Disp_Rect_Item_1.Top, Disp_Rect_Item_1.Width * 0.5, Cell_Height)
            Disp_Rect_Item_3 = New Rectangle(Disp_Rect_Item_2.Left + Disp_Rect_Item_2.Width, Disp_Rect_Item_2.Top, Disp_Rect_Item_1.Width * 0.5, Cell_Height)
            e.Graphics.DrawString("Crate Net Bal :", Display_Font_Italic, Brushes.Black, Disp_Rect_Item_2, HeaderFormat_Right)
            Display_Font_Italic = Replace_Print_Font(Display_Font_Italic, New Font(Disp_Font_Type, 10, FontStyle.Bold))
            ' Net crate balance is Bal + Billed in 10-point bold, independent of the receipt
            ' figure shown above it.
            e.Graphics.DrawString(Format(Val(Temp_Crate_Bal) + Val(Temp_Crate_Billed), Format_AmtWithPaise), Display_Font_Italic, Brushes.Black, Disp_Rect_Item_3, HeaderFormat_Right)
            Display_Font_Italic = Replace_Print_Font(Display_Font_Italic, New Font(Disp_Font_Type, 8, FontStyle.Regular))

            Balance_Amt = 0
            Disp_Old_Qty = 0
            Prev_Crate_Bal = 0

            ' Temp_Crate_Billed is reset and then reused for the pending bill amount. Without this
            ' reset, the crate billed count would be added into the money totals whenever
            ' Dv_CustOut_Pend is missing or empty.
            Temp_Crate_Billed = 0
            If Not Dv_CustOut_Pend Is Nothing Then
                If Dv_CustOut_Pend.Count > 0 Then
                    ' The pending figures follow the same scheme as the crates. For example, Bal
                    ' 1500, rec -500 and Billed 2000 give Old Balance 2000, Total Amount 4000,
                    ' Paym Recd 500 and Net Balance 3500.
                    Balance_Amt = Val(Dv_CustOut_Pend.Item(0)("Bal") & "")

                    Disp_Old_Qty = Math.Abs(Val(Dv_CustOut_Pend.Item(0)("rec") & ""))
                    Prev_Crate_Bal = Val(Balance_Amt) + Disp_Old_Qty
                    Temp_Crate_Billed = Val(Dv_CustOut_Pend.Item(0)("Billed") & "")
                End If
            End If

            'pending
            Disp_Rect_Item_1 = New Rectangle((PrnLeft * 0.7), CInt(CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Height * Cut_Sheet_ratio) - (Cell_Height * 12), PrnLeft * 0.3, Cell_Height)

            ' Right footer block at 70% of the width with the same label and value split. Its
            ' first row shows this bill's net amount from the header.
            Disp_Rect_Item_2 = New Rectangle(Disp_Rect_Item_1.Left, Disp_Rect_Item_1.Top, Disp_Rect_Item_1.Width * 0.5, Cell_Height)
            Disp_Rect_Item_3 = New Rectangle(Disp_Rect_Item_2.Left + Disp_Rect_Item_2.Width, Disp_Rect_Item_2.Top, Disp_Rect_Item_1.Width * 0.5, Cell_Height)
            e.Graphics.DrawString("Amount :", Display_Font_Italic, Brushes.Black, Disp_Rect_Item_2, HeaderFormat_Right)
            Display_Font_Italic = Replace_Print_Font(Display_Font_Italic, New Font(Disp_Font_Type, 8, FontStyle.Bold))
            e.Graphics.DrawString(Format(Val(Head_NetAmt), Format_AmtWithPaise), Display_Font_Italic, Brushes.Black, Disp_Rect_Item_3, HeaderFormat_Right)
            Display_Font_Italic = Replace_Print_Font(Display_Font_Italic, New Font(Disp_Font_Type, 8, FontStyle.Regular))

            ' This second row of the right block is laid out but nothing is drawn in it. It only
            ' pushes Old Balance down one cell.
            Disp_Rect_Item_1 = New Rectangle((PrnLeft * 0.7), Disp_Rect_Item_1.Top + Disp_Rect_Item_1.Height, PrnLeft * 0.3, Cell_Height)

            Disp_Rect_Item_2 = New Rectangle(Disp_Rect_Item_1.Left, Disp_Rect_Item_1.Top, Disp_Rect_Item_1.Width * 0.5, Cell_Height)
            Disp_Rect_Item_3 = New Rectangle(Disp_Rect_Item_2.Left + Disp_Rect_Item_2.Width, Disp_Rect_Item_2.Top, Disp_Rect_Item_1.Width * 0.5, Cell_Height)
            Display_Font_Italic = Replace_Print_Font(Display_Font_Italic, New Font(Disp_Font_Type, 8, FontStyle.Bold))

            Display_Font_Italic = Replace_Print_Font(Display_Font_Italic, New Font(Disp_Font_Type, 8, FontStyle.Regular))
            Disp_Rect_Item_1 = New Rectangle((PrnLeft * 0.7), Disp_Rect_Item_1.Top + Disp_Rect_Item_1.Height, PrnLeft * 0.3, Cell_Height)

            Disp_Rect_Item_2 = New Rectangle(Disp_Rect_Item_1.Left, Disp_Rect_Item_1.Top, Disp_Rect_Item_1.Width * 0.5, Cell_Height)
            Disp_Rect_Item_3 = New Rectangle(Disp_Rect_Item_2.Left + Disp_Rect_Item_2.Width, Disp_Rect_Item_2.Top, Disp_Rect_Item_1.Width * 0.5, Cell_Height)
            e.Graphics.DrawString("Old Balance :", Display_Font_Italic, Brushes.Black, Disp_Rect_Item_2, HeaderFormat_Right)
            Display_Font_Italic = Replace_Print_Font(Display_Font_Italic, New Font(Disp_Font_Type, 8, FontStyle.Bold))
            ' Old Balance is the pending Bal plus the absolute receipt, which is Bal before this
            ' payment was taken off.
            e.Graphics.DrawString(Format(Val(Prev_Crate_Bal), Format_AmtWithPaise), Display_Font_Italic, Brushes.Black, Disp_Rect_Item_3, HeaderFormat_Right)
            Display_Font_Italic = Replace_Print_Font(Display_Font_Italic, New Font(Disp_Font_Type, 8, FontStyle.Regular))
            Disp_Rect_Item_1 = New Rectangle((PrnLeft * 0.7), Disp_Rect_Item_1.Top + Disp_Rect_Item_1.Height, PrnLeft * 0.3, Cell_Height)

            Disp_Rect_Item_2 = New Rectangle(Disp_Rect_Item_1.Left, Disp_Rect_Item_1.Top, Disp_Rect_Item_1.Width * 0.5, Cell_Height)
            Disp_Rect_Item_3 = New Rectangle(Disp_Rect_Item_2.Left + Disp_Rect_Item_2.Width, Disp_Rect_Item_2.Top, Disp_Rect_Item_1.Width * 0.5, Cell_Height)
            e.Graphics.DrawString("Total Amount :", Display_Font_Italic, Brushes.Black, Disp_Rect_Item_2, HeaderFormat_Right)
            Display_Font_Italic = Replace_Print_Font(Display_Font_Italic, New Font(Disp_Font_Type, 8, FontStyle.Bold))
            ' Total Amount adds the pending billed amount to the old balance. It does not add this
            ' invoice's Head_NetAmt.
            e.Graphics.DrawString(Format(Val(Prev_Crate_Bal) + Val(Temp_Crate_Billed), Format_AmtWithPaise), Display_Font_Italic, Brushes.Black, Disp_Rect_Item_3, HeaderFormat_Right)
            Display_Font_Italic = Replace_Print_Font(Display_Font_Italic, New Font(Disp_Font_Type, 8, FontStyle.Regular))
            Disp_Rect_Item_1 = New Rectangle((PrnLeft * 0.7), Disp_Rect_Item_1.Top + Disp_Rect_Item_1.Height, PrnLeft * 0.3, Cell_Height)

            Disp_Rect_Item_2 = New Rectangle(Disp_Rect_Item_1.Left, Disp_Rect_Item_1.Top, Disp_Rect_Item_1.Width * 0.5, Cell_Height)
            Disp_Rect_Item_3 = New Rectangle(Disp_Rect_Item_2.Left + Disp_Rect_Item_2.Width, Disp_Rect_Item_2.Top, Disp_Rect_Item_1.Width * 0.5, Cell_Height)
            e.Graphics.DrawString("(-) Paym Recd :", Display_Font_Italic, Brushes.Black, Disp_Rect_Item_2, HeaderFormat_Right)
            Display_Font_Italic = Replace_Print_Font(Display_Font_Italic, New Font(Disp_Font_Type, 8, FontStyle.Bold))
            e.Graphics.DrawString(Format(Val(Disp_Old_Qty), Format_AmtWithPaise), Display_Font_Italic, Brushes.Black, Disp_Rect_Item_3, HeaderFormat_Right)
            Display_Font_Italic = Replace_Print_Font(Display_Font_Italic, New Font(Disp_Font_Type, 8, FontStyle.Regular))
            Disp_Rect_Item_1 = New Rectangle((PrnLeft * 0.7), Disp_Rect_Item_1.Top + Disp_Rect_Item_1.Height, PrnLeft * 0.3, Cell_Height)

            Disp_Rect_Item_2 = New Rectangle(Disp_Rect_Item_1.Left, Disp_Rect_Item_1.Top, Disp_Rect_Item_1.Width * 0.5, Cell_Height)
            Disp_Rect_Item_3 = New Rectangle(Disp_Rect_Item_2.Left + Disp_Rect_Item_2.Width, Disp_Rect_Item_2.Top, Disp_Rect_Item_1.Width * 0.5, Cell_Height)
            ' A double underline sits under the payment row. It lands at 7 cells above the bottom,
            ' the same height as the top of the amount-in-words box.
            e.Graphics.DrawLine(Pens.Gray, Disp_Rect_Item_3.Left, Disp_Rect_Item_3.Top, Disp_Rect_Item_3.Left + Disp_Rect_Item_3.Width, Disp_Rect_Item_3.Top)
            e.Graphics.DrawLine(Pens.Gray, Disp_Rect_Item_3.Left, Disp_Rect_Item_3.Top + 2, Disp_Rect_Item_3.Left + Disp_Rect_Item_3.Width, Disp_Rect_Item_3.Top + 2)

            '7.4. NetAmt In Words
            '====================
            Dim MyAmtinWords As New Cls_Amount_2_Words
            ' The amount-in-words box covers the left 70% and is two cells tall, from 7 to 5 cells
            ' above the bottom. It ends where the message rule starts and sits below the left
            ' block's Net Bal row, which ends near 6 cells above the bottom.
            Disp_Rect_Item_2 = New Rectangle(Actual_Left, Disp_Rect_Item_1.Top, PrnLeft * 0.7, Cell_Height * 2)

            ' The words are built from this bill's net amount, not from any of the balance figures
            ' printed beside it.
            e.Graphics.DrawString(MyAmtinWords.ConvertNumberToWords(Head_NetAmt, False), Display_Font_Italic, Brushes.Black, Disp_Rect_Item_2, HeaderFormat)
            Disp_Rect_Item_1 = New Rectangle((PrnLeft * 0.7), Disp_Rect_Item_1.Top + 5, PrnLeft * 0.3, Cell_Height)
            Disp_Rect_Item_2 = New Rectangle(Disp_Rect_Item_1.Left, Disp_Rect_Item_1.Top, Disp_Rect_Item_1.Width * 0.5, Cell_Height)
            Disp_Rect_Item_3 = New Rectangle(Disp_Rect_Item_2.Left + Disp_Rect_Item_2.Width, Disp_Rect_Item_2.Top, Disp_Rect_Item_1.Width * 0.5, Cell_Height)
            e.Graphics.DrawString("Net Balance :", Display_Font_Italic, Brushes.Black, Disp_Rect_Item_2, HeaderFormat_Right)
            Display_Font_Italic = Replace_Print_Font(Display_Font_Italic, New Font(Disp_Font_Type, 10, FontStyle.Bold))
            ' Net Balance is pending Bal plus the billed amount, in 10-point bold, placed 5 below
            ' the rule row like the crate net figure.
            e.Graphics.DrawString(Format(Val(Balance_Amt) + Val(Temp_Crate_Billed), Format_AmtWithPaise), Display_Font_Italic, Brushes.Black, Disp_Rect_Item_3, HeaderFormat_Right)
            Display_Font_Italic = Replace_Print_Font(Display_Font_Italic, New Font(Disp_Font_Type, 8, FontStyle.Regular))

            '7.5 Message
            '===========
            PointY = CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Height * Cut_Sheet_ratio - (Cell_Height * 5)
            ' The message area starts at 5 cells above the usable bottom. Three configured message
            ' lines follow at one cell each, so they end 2 cells above the bottom.
            e.Graphics.DrawLine(Pens.Gray, Actual_Left, PointY, PrnLeft, PointY)
            Disp_Rect_Item_1 = New Rectangle(Actual_Left, PointY, PrnLeft, Cell_Height)
            DisplayInfo = Sales_Print_Ini.Message_1
            e.Graphics.DrawString(DisplayInfo, Display_Font_Italic, Brushes.Black, Disp_Rect_Item_1, HeaderFormat)
            PointY = PointY + Cell_Height

            Disp_Rect_Item_1 = New Rectangle(Actual_Left, PointY, PrnLeft, Cell_Height)
            DisplayInfo = Sales_Print_Ini.Message_2
            e.Graphics.DrawString(DisplayInfo, Display_Font_Italic, Brushes.Black, Disp_Rect_Item_1, HeaderFormat)
            PointY = PointY + Cell_Height

            Disp_Rect_Item_1 = New Rectangle(Actual_Left, PointY, PrnLeft, Cell_Height)
            DisplayInfo = Sales_Print_Ini.Message_3
            e.Graphics.DrawString(DisplayInfo, Display_Font_Italic, Brushes.Black, Disp_Rect_Item_1, HeaderFormat)

            ' The signatory caption shares the third message rectangle, drawn right-aligned on the
            ' same line.
            DisplayInfo = "Authorised Signatory"
            e.Graphics.DrawString(DisplayInfo, Display_Font_Italic, Brushes.Black, Disp_Rect_Item_1, HeaderFormat_Right)

            ' The loop runs Bottom_Skip + 1 times because the range 0 To N is inclusive. For
            ' example, a setting of 2 adds 3 cells of trailing space.
            For Prn_tmp As Integer = 0 To Sales_Print_Ini.Bottom_Skip
                PointY = PointY + Cell_Height
            Next


            ' An empty string is drawn at the final PointY, which places no visible text.
            e.Graphics.DrawString("", Display_Font_Italic, Brushes.Black, Actual_Left, PointY)

            ' PC_Height records the used height. On A4 at ratio 1 with Bottom_Skip 0, it is 1169 -
            ' 3*15 + 15 + 15 = 1154.
            PC_Height = PointY + Cell_Height

        Catch ex As Exception
            ' Any drawing or data error ends the page at that point and shows a critical message
            ' naming this handler. HasMorePages is not set here.
            Mod_Message.ShowErrorMsg("Printing", "Print_PrintPage_Sales_WinPrint_Job_10", ex, "", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical)
        Finally
            ' Runs on every exit path, including the early Exit Sub at a page break. The checks
            ' allow for the Catch being reached before either font was created.
            If Display_Font_Drawing IsNot Nothing Then Display_Font_Drawing.Dispose()
            If Display_Font_Italic IsNot Nothing Then Display_Font_Italic.Dispose()
            MyPen.Dispose()
        End Try

    End Sub


End Class
