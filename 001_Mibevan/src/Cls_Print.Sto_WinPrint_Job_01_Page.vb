' Draws one page of a stock transfer out document from a PrintDocument page handler. The layout
' comes from the Sto_Print_Ini settings, and the data comes from the views Dv_Head, Dv_Branch,
' Dv_Dtl, Dv_Batch, Dv_Variant and Dv_Item. Each call draws the company header, a branch block
' beside a transfer details block and a grid header. It then draws as many detail rows as fit,
' starting at the row held in More_Page_CurRow. The class fields More_Page_CurRow, More_Page_Sno
' and Page_Tot_Qty carry the next row, the last serial number and the running quantity from one
' call to the next. The footer totals and PC_Height are produced only on a call that reaches the
' end of the rows.
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Drawing.Font
Imports C1.C1Report
Imports RawPrint
Imports System.Data
Imports System.Drawing.Drawing2D
Imports System

Partial Public Class Cls_Print

#Region "Psg_Print"

    ''' <summary>
    ''' Handles one PrintPage event. Drawing runs from x = 0 to Mrgn, which is the margin-bounds
    ''' width. Every width below is a fraction of that one figure, and every rule line spans 0 to
    ''' Mrgn.
    ''' </summary>
    Private Sub Print_PrintPage_Sto_WinPrint_Job_01(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim CurY As Integer = 0, CurX As Integer = 0, Mrgn As Integer = e.MarginBounds.Width, Loopdx As Integer
        Dim I As Integer, J As Integer, K As Integer
        ' LineHeight of 15 is the pitch for the fixed header rows and most grid cells, while the
        ' description cell of each item row uses Sto_Print_Ini.LineItemHeight instead.
        Dim CurRow As Integer, RowSno As Integer, LineHeight As Integer = 15
        Dim f As String = String.Empty, Bsize As Integer, MaxBSize As Integer
        Dim Cur_Item_Code As Long, Tot_Qty As Double, P_Tbl_Amt As Double, Cur_Item_Id As String
        Dim sFormat As New StringFormat(), Cur_Item_Name As String, Cur_Item_Gst_Hsn As String
        Dim qty As Double, Rate As Double, basicamt As Double, vatamt As Double, netamt As Double, MRP As Double, Selling As Double
        Dim Hd_Basic_Amt As Double, Hd_Net_Amt As Double, Hd_Vat_Amt As Double
        Dim Cur_Var_code As String, Dv As DataView, IDx As Integer
        ' The fixed labels, the title and the grid use this face; only the three company lines
        ' take their face and size from Sto_Print_Ini.
        Const PrintFontName As String = "Verdana"
        Dim R1, R2, r3 As Rectangle, P1, P2, P3 As Rectangle, R4, R5 As Rectangle, P4, P5, P10 As Rectangle
        Dim Fnt As System.Drawing.Font
        Dim pnt_img As Drawing.Image
        ' The pen starts gray but is switched to solid black before each band fill, and only its
        ' Brush is ever used; the rule lines are drawn with Pens.Gray.
        Dim Pn As New Pen(Color.Gray, 1)
        Dim R6, R7, R8, R9, R10 As Rectangle
        Dim Tot_Sales_Amt As Double, Tot_Return_Amt As Double, Tot_Vat_Amt As Double
        Dim Gtot_CGstAmt As Double, Gtot_SGstAmt As Double, Gtot_IGstAmt As Double, Gtot_CessAmt As Double

        ' All three formats centre text vertically in its rectangle: sFormat aligns left, sFormatR
        ' aligns right and sFormatC centres horizontally.
        sFormat.Alignment = StringAlignment.Near : sFormat.LineAlignment = StringAlignment.Center
        Dim sFormatR As New StringFormat() : sFormatR.Alignment = StringAlignment.Far : sFormatR.LineAlignment = StringAlignment.Center
        Dim sFormatC As New StringFormat() : sFormatC.Alignment = StringAlignment.Center : sFormatC.LineAlignment = StringAlignment.Center

        ' A start row of zero means the first page of a job, so the running quantity is cleared
        ' here. Later pages resume from Page_Tot_Qty, so the footer figure covers the whole job:
        ' rows of 5 and 3 on page one and a row of 2 on page two give 10.
        If More_Page_CurRow = 0 Then Page_Tot_Qty = 0
        Tot_Qty = Page_Tot_Qty

        Try
            ' A logo is drawn only when a path is set. A zero width stretches it from Image_Left
            ' to Mrgn, and a zero height falls back to 50. The image is disposed right after
            ' drawing, which releases the file.
            If Sto_Print_Ini.Image <> String.Empty Then
                pnt_img = Drawing.Image.FromFile(Sto_Print_Ini.Image)
                R1 = New Rectangle(Sto_Print_Ini.Image_Left, Sto_Print_Ini.Image_Top, _
                                          IIf(Sto_Print_Ini.Image_Width <> 0, Sto_Print_Ini.Image_Width, Mrgn - Sto_Print_Ini.Image_Left), _
                                       IIf(Sto_Print_Ini.Image_Height <> 0, Sto_Print_Ini.Image_Height, 50))
                e.Graphics.DrawImage(pnt_img, R1)
                pnt_img.Dispose()
            End If

            f = "" : f = Prop_CompName
            ' A CompName_Top of -999 blanks the name. An empty string is still drawn, so the rest
            ' of the layout does not change.
            If Sto_Print_Ini.CompName_Top = -999 Then f = ""
            ' Bold is the default, and a CompName_Font_Bold of 0 replaces it with the regular
            ' style. Replace_Print_Font receives the font in use and the new one, and its result
            ' becomes Fnt, the single font the Finally block disposes.
            Fnt = Replace_Print_Font(Fnt, New System.Drawing.Font(Sto_Print_Ini.CompName_Font_Name, Sto_Print_Ini.CompName_Font_Size, FontStyle.Bold))
            If Sto_Print_Ini.CompName_Font_Bold = 0 Then Fnt = Replace_Print_Font(Fnt, New System.Drawing.Font(Sto_Print_Ini.CompName_Font_Name, Sto_Print_Ini.CompName_Font_Size, FontStyle.Regular))
            ' The default width is derived on each call, without changing Sto_Print_Ini.
            Dim CompName_Width As Integer = Sto_Print_Ini.CompName_Width
            ' A zero width runs the box to the right end of the margin width: with CompName_Left =
            ' 40 and Mrgn = 650 the width becomes 610.
            If CompName_Width = 0 Then CompName_Width = Mrgn - Sto_Print_Ini.CompName_Left
            r1 = New Rectangle(Sto_Print_Ini.CompName_Left, Sto_Print_Ini.CompName_Top, CompName_Width, Sto_Print_Ini.CompName_Height)
            ' Only the first character of the Align setting counts, in any case: L draws left, R
            ' draws right, and anything else, including an empty setting, centres.
            If Mid(Sto_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(f, Fnt, System.Drawing.Brushes.Black, r1, sFormat)
            Else If Mid(Sto_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(f, Fnt, System.Drawing.Brushes.Black, r1, sFormatR)
            Else
                e.Graphics.DrawString(f, Fnt, System.Drawing.Brushes.Black, r1, sFormatC)
            End If

            ' The first address line follows the same rules as the name: bold unless its Bold flag
            ' is 0, a zero width reaching to Mrgn, and the first letter of Align choosing the
            ' format.
            Fnt = Replace_Print_Font(Fnt, New System.Drawing.Font(Sto_Print_Ini.CompAddr1_Font_Name, Sto_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold))
            If Sto_Print_Ini.CompAddr1_Font_Bold = 0 Then Fnt = Replace_Print_Font(Fnt, New System.Drawing.Font(Sto_Print_Ini.CompAddr1_Font_Name, Sto_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular))
            f = Prop_CompAddr
            Dim CompAddr1_Width As Integer = Sto_Print_Ini.CompAddr1_Width
            If CompAddr1_Width = 0 Then CompAddr1_Width = Mrgn - Sto_Print_Ini.CompAddr1_Left
            r1 = New Rectangle(Sto_Print_Ini.CompAddr1_Left, Sto_Print_Ini.CompAddr1_Top, CompAddr1_Width, Sto_Print_Ini.CompAddr1_Height)
            If Mid(Sto_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(f, Fnt, System.Drawing.Brushes.Black, r1, sFormat)
            Else If Mid(Sto_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(f, Fnt, System.Drawing.Brushes.Black, r1, sFormatR)
            Else
                e.Graphics.DrawString(f, Fnt, System.Drawing.Brushes.Black, r1, sFormatC)
            End If

            Fnt = Replace_Print_Font(Fnt, New System.Drawing.Font(Sto_Print_Ini.CompAddr2_Font_Name, Sto_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold))
            If Sto_Print_Ini.CompAddr2_Font_Bold = 0 Then Fnt = Replace_Print_Font(Fnt, New System.Drawing.Font(Sto_Print_Ini.CompAddr2_Font_Name, Sto_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular))
            ' Place, city and pin are trimmed and joined with single spaces. An empty part still
            ' leaves its space, so an empty place gives a leading space.
            f = Prop_CompPlace.Trim & " " & Prop_CompCity.Trim & " " & Prop_CompPin.Trim
            Dim CompAddr2_Width As Integer = Sto_Print_Ini.CompAddr2_Width
            If CompAddr2_Width = 0 Then CompAddr2_Width = Mrgn - Sto_Print_Ini.CompAddr2_Left
            r1 = New Rectangle(Sto_Print_Ini.CompAddr2_Left, Sto_Print_Ini.CompAddr2_Top, CompAddr2_Width, Sto_Print_Ini.CompAddr2_Height)
            If Mid(Sto_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(f, Fnt, System.Drawing.Brushes.Black, r1, sFormat)
            Else If Mid(Sto_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(f, Fnt, System.Drawing.Brushes.Black, r1, sFormatR)
            Else
                e.Graphics.DrawString(f, Fnt, System.Drawing.Brushes.Black, r1, sFormatC)
            End If
            ' The following rows are placed from the top of the second address box, not its
            ' bottom, so the GSTin line sits LineHeight below CompAddr2_Top whatever
            ' CompAddr2_Height is.
            CurX = 0 : CurY = r1.Y
            Fnt = Replace_Print_Font(Fnt, New System.Drawing.Font(PrintFontName, 8, FontStyle.Regular))
            f = "GSTin : " & Prop_CompTin.Trim
            CurY = CurY + LineHeight
            r1 = New Rectangle(CurX, CurY, Mrgn, LineHeight)
            ' GSTin and phone share one rectangle, one left-aligned and one right-aligned, so they
            ' land at opposite ends of the same line.
            e.Graphics.DrawString(f, Fnt, System.Drawing.Brushes.Black, r1, sFormat)
            f = "Ph " & Prop_CompPhone.Trim
            e.Graphics.DrawString(f, Fnt, System.Drawing.Brushes.Black, r1, sFormatR)

            CurY = CurY + (LineHeight * 2)
            f = "STOCK TRANSFER OUT"
            r1 = New Rectangle(CurX, CurY, Mrgn, LineHeight)
            ' This 9 point bold title font stays in Fnt and also draws the Branch Details band
            ' label.
            Fnt = Replace_Print_Font(Fnt, New System.Drawing.Font(PrintFontName, 9, FontStyle.Bold))
            e.Graphics.DrawString(f, Fnt, System.Drawing.Brushes.Black, r1, sFormatC)

            CurY = CurY + (LineHeight * 2)
            'Header Area Line
            e.Graphics.DrawLine(Pens.Gray, CurX, CurY, Mrgn, CurY)
            ' The band covers the left half of Mrgn. Once the pen is black, its Brush fills the
            ' band and the label is drawn in white on top.
            R1 = New Rectangle(CurX, CurY, Mrgn * 0.5, LineHeight)
            Pn.DashStyle = DashStyle.Solid : Pn.Color = Color.Black
            e.Graphics.FillRectangle(Pn.Brush, R1)
            f = "Branch Details"
            e.Graphics.DrawString(f, Fnt, System.Drawing.Brushes.White, R1, sFormat)

            'Second Content

            CurY = CurY + (LineHeight + 3)
            ' P1 is the left-half row 18 units below the band top. R6 and R7 hold the label column
            ' at 20% of it, and P2 holds the value column at 80%; each moves down one row height
            ' per line.
            P1 = New Rectangle(CurX, CurY, Mrgn * 0.5, LineHeight)

            ' Without a branch row the whole block is skipped, and CurY stays just under the band.
            If Dv_Branch.Count > 0 Then

                R6 = New Rectangle(P1.Left, P1.Top, P1.Width * 0.2, P1.Height)
                f = "Name"
                Fnt = Replace_Print_Font(Fnt, New System.Drawing.Font(PrintFontName, 8, FontStyle.Regular))
                e.Graphics.DrawString(f, Fnt, System.Drawing.Brushes.Black, R6, sFormat)
                P2 = New Rectangle(R6.Left + R6.Width, R6.Top, P1.Width * 0.8, R6.Height)
                f = Dv_Branch(0)("Branch_Name").ToString
                Fnt = Replace_Print_Font(Fnt, New System.Drawing.Font(PrintFontName, 8, FontStyle.Bold))
                e.Graphics.DrawString(f, Fnt, System.Drawing.Brushes.Black, P2, sFormat)

                R7 = New Rectangle(R6.Left, R6.Top + R6.Height, R6.Width, R6.Height)
                f = "Address"
                Fnt = Replace_Print_Font(Fnt, New System.Drawing.Font(PrintFontName, 8, FontStyle.Regular))
                e.Graphics.DrawString(f, Fnt, System.Drawing.Brushes.Black, R7, sFormat)
                P2 = New Rectangle(P2.Left, P2.Top + P2.Height, P2.Width, P2.Height)
                f = Dv_Branch(0)("Branch_Address_1").ToString
                Fnt = Replace_Print_Font(Fnt, New System.Drawing.Font(PrintFontName, 8, FontStyle.Bold))
                e.Graphics.DrawString(f, Fnt, System.Drawing.Brushes.Black, P2, sFormat)

                ' The second and third address lines take a row only when they are non-empty. Each
                ' gets a blank label, so the value reads as a continuation of Address.
                If Dv_Branch(0)("Branch_Address_2").ToString <> String.Empty Then
                    R7 = New Rectangle(R7.Left, R7.Top + R7.Height, R7.Width, R7.Height)
                    f = ""
                    Fnt = Replace_Print_Font(Fnt, New System.Drawing.Font(PrintFontName, 8, FontStyle.Regular))
                    e.Graphics.DrawString(f, Fnt, System.Drawing.Brushes.Black, R7, sFormat)
                    P2 = New Rectangle(P2.Left, P2.Top + P2.Height, P2.Width, P2.Height)
                    f = Dv_Branch(0)("Branch_Address_2").ToString
                    Fnt = Replace_Print_Font(Fnt, New System.Drawing.Font(PrintFontName, 8, FontStyle.Bold))
                    e.Graphics.DrawString(f, Fnt, System.Drawing.Brushes.Black, P2, sFormat)
                End If

                If Dv_Branch(0)("Branch_Address_3").ToString <> String.Empty Then
                    R7 = New Rectangle(R7.Left, R7.Top + R7.Height, R7.Width, R7.Height)
                    f = ""
                    Fnt = Replace_Print_Font(Fnt, New System.Drawing.Font(PrintFontName, 8, FontStyle.Regular))
                    e.Graphics.DrawString(f, Fnt, System.Drawing.Brushes.Black, R7, sFormat)
                    P2 = New Rectangle(P2.Left, P2.Top + P2.Height, P2.Width, P2.Height)
                    f = Dv_Branch(0)("Branch_Address_3").ToString
                    Fnt = Replace_Print_Font(Fnt, New System.Drawing.Font(PrintFontName, 8, FontStyle.Bold))
                    e.Graphics.DrawString(f, Fnt, System.Drawing.Brushes.Black, P2, sFormat)
                End If

                R7 = New Rectangle(R7.Left, R7.Top + R7.Height, R7.Width, R7.Height)
                f = "Place"
                Fnt = Replace_Print_Font(Fnt, New System.Drawing.Font(PrintFontName, 8, FontStyle.Regular))
                e.Graphics.DrawString(f, Fnt, System.Drawing.Brushes.Black, R7, sFormat)
                P2 = New Rectangle(P2.Left, P2.Top + P2.Height, P2.Width, P2.Height)
                f = Dv_Branch(0)("Branch_Place").ToString
                Fnt = Replace_Print_Font(Fnt, New System.Drawing.Font(PrintFontName, 8, FontStyle.Bold))
                e.Graphics.DrawString(f, Fnt, System.Drawing.Brushes.Black, P2, sFormat)

                R7 = New Rectangle(R7.Left, R7.Top + R7.Height, R7.Width, R7.Height)
                f = "City"
                Fnt = Replace_Print_Font(Fnt, New System.Drawing.Font(PrintFontName, 8, FontStyle.Regular))
                e.Graphics.DrawString(f, Fnt, System.Drawing.Brushes.Black, R7, sFormat)
                P2 = New Rectangle(P2.Left, P2.Top + P2.Height, P2.Width, P2.Height)
                f = Dv_Branch(0)("Branch_City").ToString
                ' The pin is appended after a comma only when present, giving city and pin on one
                ' line.
                If Dv_Branch(0)("Branch_PinCode").ToString <> String.Empty Then f = f & ", " & Dv_Branch(0)("Branch_PinCode").ToString
                Fnt = Replace_Print_Font(Fnt, New System.Drawing.Font(PrintFontName, 8, FontStyle.Bold))
                e.Graphics.DrawString(f, Fnt, System.Drawing.Brushes.Black, P2, sFormat)

                R7 = New Rectangle(R7.Left, R7.Top + R7.Height, R7.Width, R7.Height)
                f = "Phone"
                Fnt = Replace_Print_Font(Fnt, New System.Drawing.Font(PrintFontName, 8, FontStyle.Regular))
                e.Graphics.DrawString(f, Fnt, System.Drawing.Brushes.Black, R7, sFormat)
                P2 = New Rectangle(P2.Left, P2.Top + P2.Height, P2.Width, P2.Height)
                f = Dv_Branch(0)("Branch_Phone_1").ToString
                Fnt = Replace_Print_Font(Fnt, New System.Drawing.Font(PrintFontName, 8, FontStyle.Bold))
                e.Graphics.DrawString(f, Fnt, System.Drawing.Brushes.Black, P2, sFormat)
                ' CurY moves below the branch block. With both extra address lines empty there are
                ' five rows, so CurY becomes P1.Top + 75 + 3.
                CurY = R7.Top + R7.Height + 3
            End If

            ' The right band reuses R1 moved right by its own width, so it fills the right half.
            ' Its label is right-aligned in the 8 point regular font.
            R1 = New Rectangle(R1.Left + R1.Width, R1.Top, R1.Width, R1.Height)
            Pn.DashStyle = DashStyle.Solid : Pn.Color = Color.Black
            e.Graphics.FillRectangle(Pn.Brush, R1)
            f = "STO Details"
            Fnt = Replace_Print_Font(Fnt, New System.Drawing.Font(PrintFontName, 8, FontStyle.Regular))
            e.Graphics.DrawString(f, Fnt, System.Drawing.Brushes.White, R1, sFormatR)

            ' The transfer details fill the right half, starting level with the first branch row.
            ' Labels take 75% and values take 25%, both right-aligned.
            P1 = New Rectangle(P1.Left + P1.Width, P1.Top, P1.Width, P1.Height)

            R7 = New Rectangle(P1.Left, P1.Top, P1.Width * 0.75, P1.Height)
            f = "Sto Date"
            Fnt = Replace_Print_Font(Fnt, New System.Drawing.Font(PrintFontName, 8, FontStyle.Regular))
            e.Graphics.DrawString(f, Fnt, System.Drawing.Brushes.Black, R7, sFormatR)
            P2 = New Rectangle(R7.Left + R7.Width, R7.Top, P1.Width * 0.25, R7.Height)
            ' Dv_Head row 0 must exist. The date is shown day first, and the amount passes through
            ' Val, so non-numeric text prints as zero.
            f = Format(Dv_Head(0)("Sto_Date"), "dd/MM/yyyy")
            Fnt = Replace_Print_Font(Fnt, New System.Drawing.Font(PrintFontName, 8, FontStyle.Bold))
            e.Graphics.DrawString(f, Fnt, System.Drawing.Brushes.Black, P2, sFormatR)

            R7 = New Rectangle(R7.Left, R7.Top + R7.Height, R7.Width, R7.Height)
            f = "Sto Number"
            Fnt = Replace_Print_Font(Fnt, New System.Drawing.Font(PrintFontName, 8, FontStyle.Regular))
            e.Graphics.DrawString(f, Fnt, System.Drawing.Brushes.Black, R7, sFormatR)
            P2 = New Rectangle(P2.Left, P2.Top + P2.Height, P2.Width, P2.Height)
            f = Dv_Head(0)("Sto_Ref_No").ToString
            Fnt = Replace_Print_Font(Fnt, New System.Drawing.Font(PrintFontName, 8, FontStyle.Bold))
            e.Graphics.DrawString(f, Fnt, System.Drawing.Brushes.Black, P2, sFormatR)

            R7 = New Rectangle(R7.Left, R7.Top + R7.Height, R7.Width, R7.Height)
            f = "Sto Amount"
            Fnt = Replace_Print_Font(Fnt, New System.Drawing.Font(PrintFontName, 8, FontStyle.Regular))
            e.Graphics.DrawString(f, Fnt, System.Drawing.Brushes.Black, R7, sFormatR)
            P2 = New Rectangle(P2.Left, P2.Top + P2.Height, P2.Width, P2.Height)
            f = Format(Val(Dv_Head(0)("Sto_Net_Amt").ToString), Format_AmtWithPaise)
            Fnt = Replace_Print_Font(Fnt, New System.Drawing.Font(PrintFontName, 8, FontStyle.Bold))
            e.Graphics.DrawString(f, Fnt, System.Drawing.Brushes.Black, P2, sFormatR)

            R7 = New Rectangle(R7.Left, R7.Top + R7.Height, R7.Width, R7.Height)
            f = "User "
            Fnt = Replace_Print_Font(Fnt, New System.Drawing.Font(PrintFontName, 8, FontStyle.Regular))
            e.Graphics.DrawString(f, Fnt, System.Drawing.Brushes.Black, R7, sFormatR)
            P2 = New Rectangle(P2.Left, P2.Top + P2.Height, P2.Width, P2.Height)
            f = Dv_Head(0)("User_Id").ToString
            Fnt = Replace_Print_Font(Fnt, New System.Drawing.Font(PrintFontName, 8, FontStyle.Bold))
            e.Graphics.DrawString(f, Fnt, System.Drawing.Brushes.Black, P2, sFormatR)

            ' CurY at this point comes only from the branch column. The four transfer rows do not
            ' move it, and when branch rows exist there are at least five, so the left column is
            ' the taller one.
            e.Graphics.DrawLine(Pens.Gray, CurX, CurY, Mrgn, CurY)

            'Grid header
            R1 = New Rectangle(CurX, CurY + 2, Mrgn * 0.04, LineHeight)
            ' The nine columns take 4, 6, 30, 9, 10, 9, 9, 9 and 14 percent of Mrgn, which adds to
            ' 100. Each width is rounded to an Integer, so with Mrgn = 650 each 9% column becomes
            ' 58 (58.5 rounds to even) and the grid ends at 648. Every row rebuilds the same
            ' fractions, so rows line up with this header.
            R2 = New Rectangle(R1.Left + R1.Width, R1.Top, Mrgn * 0.06, LineHeight)
            R3 = New Rectangle(R2.Left + R2.Width, R2.Top, Mrgn * 0.3, LineHeight)
            R8 = New Rectangle(R3.Left + R3.Width, R3.Top, Mrgn * 0.09, LineHeight)
            R4 = New Rectangle(R8.Left + R8.Width, R8.Top, Mrgn * 0.1, LineHeight)
            R5 = New Rectangle(R4.Left + R4.Width, R4.Top, Mrgn * 0.09, LineHeight)
            R9 = New Rectangle(R5.Left + R5.Width, R5.Top, Mrgn * 0.09, LineHeight)
            R10 = New Rectangle(R9.Left + R9.Width, R9.Top, Mrgn * 0.09, LineHeight)
            P3 = New Rectangle(R10.Left + R10.Width, R10.Top, Mrgn * 0.14, LineHeight)

            Fnt = Replace_Print_Font(Fnt, New System.Drawing.Font(PrintFontName, 8, FontStyle.Bold))

            ' Text columns are left-aligned and the numeric columns from Qty onward are
            ' right-aligned, matching the row cells below.
            e.Graphics.DrawString("Sno", Fnt, Brushes.Black, R1, sFormat)
            e.Graphics.DrawString("Code", Fnt, Brushes.Black, R2, sFormat)
            e.Graphics.DrawString("Description", Fnt, Brushes.Black, R3, sFormat)
            e.Graphics.DrawString("HsnCode", Fnt, Brushes.Black, R8, sFormat)
            e.Graphics.DrawString("Qty", Fnt, Brushes.Black, R4, sFormatR)
            e.Graphics.DrawString("Rate", Fnt, Brushes.Black, R5, sFormatR)
            e.Graphics.DrawString("Selling", Fnt, Brushes.Black, R9, sFormatR)
            e.Graphics.DrawString("MRP", Fnt, Brushes.Black, R10, sFormatR)
            e.Graphics.DrawString("Amount", Fnt, Brushes.Black, P3, sFormatR)

            ' The row loop does not read this value; it restarts from R3. As a result the first
            ' row's CurY is 2 below this rule, and its cells begin 4 below it.
            CurY = CurY + LineHeight + 2
            e.Graphics.DrawLine(Pens.Gray, CurX, CurY, Mrgn, CurY)

            ' Print Details

            RowSno = More_Page_Sno

            Hd_Basic_Amt = Val(Dv_Head(0)("Sto_Basic_Amt").ToString & "")
            ' Only the net amount is printed, in the footer. It comes from the header row, not
            ' from adding up the rows' netamt.
            Hd_Net_Amt = Val(Dv_Head(0)("Sto_Net_Amt").ToString & "")
            Hd_Vat_Amt = Val(Dv_Head(0)("Sto_Vat_Amt").ToString & "")

            Fnt = Replace_Print_Font(Fnt, New System.Drawing.Font(PrintFontName, 8, FontStyle.Regular))
            LineHeight = 15
            ' Drawing starts at the row where the previous page stopped, or at 0 on the first
            ' page.
            For CurRow = More_Page_CurRow To Dv_Dtl.Count - 1
                ' Val reads the leading number of each text value and gives 0 for empty or
                ' non-numeric text.
                Cur_Item_Code = Val(Dv_Dtl(CurRow)("Sto_Item_Code").ToString & "")
                qty = Val(Dv_Dtl(CurRow)("Sto_Qty").ToString & "")
                Rate = Val(Dv_Dtl(CurRow)("Sto_Cost").ToString & "")
                basicamt = Val(Dv_Dtl(CurRow)("Sto_Basic_Amt").ToString & "")
                netamt = Val(Dv_Dtl(CurRow)("Sto_Net_Amt").ToString & "")
                vatamt = Val(Dv_Dtl(CurRow)("Sto_Vat_Amt").ToString & "")

                ' Find searches each DataView by its sort key, so Dv_Batch, Dv_Variant and Dv_Item
                ' must be sorted on batch, variant and item code. The batch and item positions are
                ' used directly as indexes, so each detail row needs a matching batch and item.
                ' The variant position is checked, and a missing variant leaves Cur_Var_code
                ' empty.
                IDx = Dv_Batch.Find(Val(Dv_Dtl(CurRow)("Sto_Batch_Code").ToString & ""))
                MRP = Val(Dv_Batch(IDx)("Batch_Mrp") & "")
                Selling = Val(Dv_Batch(IDx)("Batch_selling") & "")

                IDx = Dv_Variant.Find(Val(Dv_Batch(IDx)("Batch_Variant_Code").ToString & ""))
                Cur_Var_code = ""
                If IDx >= 0 Then Cur_Var_code = Dv_Variant(IDx)("Var_ID") & ""

                IDx = Dv_Item.Find(Cur_Item_Code)
                Cur_Item_Id = Trim(Dv_Item(IDx)("item_id").ToString & "").ToUpper

                ' A non-empty variant ID replaces the item ID in the Code column.
                If Cur_Var_code <> "" Then Cur_Item_Id = Cur_Var_code

                Cur_Item_Name = Trim(Dv_Item(IDx)("item_name").ToString & "").ToUpper
                Cur_Item_Gst_Hsn = Trim(Dv_Item(IDx)("Item_Gst_HSN").ToString & "").ToUpper
                Bsize = Val(Dv_Item(IDx)("item_decimal").ToString & "")

                ' RowSno resumes from More_Page_Sno. Nothing in this handler zeroes that field at
                ' the end of a job, so it must be zero when the first page starts for numbering to
                ' begin at 1.
                RowSno = RowSno + 1

                ' item_decimal sets the number of quantity decimals: 0 gives "#0" and 2 gives
                ' "#0.00", so 2.5 prints as 2.50.
                f = Format(qty, IIf(Bsize = 0, "#0", "#0." & New String("0", Bsize)))

                If Bsize > MaxBSize Then MaxBSize = Bsize

                'row skip and current position
                CurY = R3.Top + R3.Height + 2
                ' Break once the next row would reach the footer line, four line heights above the
                ' paper height, which is in hundredths of an inch. The row is not drawn and its quantity
                ' is not yet added. Setting HasMorePages makes the framework call this handler
                ' again for a fresh page. A page's first row is always drawn, so a roll sized to its
                ' rows cannot break on the same row forever.
                If CurRow > More_Page_CurRow AndAlso CurY + 2 + Math.Max(LineHeight, Sto_Print_Ini.LineItemHeight) > CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Height - (LineHeight * 4) Then
                    ' Exit Sub still runs the Finally block, so a page that breaks here gets no
                    ' footer rule or totals. More_Page_Sno is set one below RowSno because RowSno
                    ' was already raised for the undrawn row, which the next page draws first.
                    ' With a paper height of 1100 and a LineItemHeight of 30, a row breaks once
                    ' CurY passes 1008.
                    e.HasMorePages = True
                    More_Page_CurRow = CurRow
                    More_Page_Sno = RowSno - 1
                    Exit Sub
                End If

                ' Only the description cell takes LineItemHeight; the other cells use LineHeight.
                ' Because CurY was taken from the previous R3, rows sit LineItemHeight + 4 apart:
                ' a row top of 200 with LineItemHeight 30 gives CurY 232 and puts the next row's
                ' cells at 234.
                R1 = New Rectangle(CurX, CurY + 2, Mrgn * 0.04, LineHeight)
                R2 = New Rectangle(R1.Left + R1.Width, R1.Top, Mrgn * 0.06, LineHeight)
                R3 = New Rectangle(R2.Left + R2.Width, R2.Top, Mrgn * 0.3, Sto_Print_Ini.LineItemHeight)
                R8 = New Rectangle(R3.Left + R3.Width, R3.Top, Mrgn * 0.09, LineHeight)
                R4 = New Rectangle(R8.Left + R8.Width, R8.Top, Mrgn * 0.1, LineHeight)
                R5 = New Rectangle(R4.Left + R4.Width, R4.Top, Mrgn * 0.09, LineHeight)
                R9 = New Rectangle(R5.Left + R5.Width, R5.Top, Mrgn * 0.09, LineHeight)
                R10 = New Rectangle(R9.Left + R9.Width, R9.Top, Mrgn * 0.09, LineHeight)
                P3 = New Rectangle(R10.Left + R10.Width, R10.Top, Mrgn * 0.14, LineHeight)

                e.Graphics.DrawString(RowSno, Fnt, Brushes.Black, R1, sFormat)
                e.Graphics.DrawString(Cur_Item_Id, Fnt, Brushes.Black, R2, sFormat)
                e.Graphics.DrawString(Cur_Item_Name, Fnt, Brushes.Black, R3, sFormat)
                e.Graphics.DrawString(Cur_Item_Gst_Hsn, Fnt, Brushes.Black, R8, sFormat)
                e.Graphics.DrawString(Format(Rate, Format_AmtWithPaise), Fnt, Brushes.Black, R5, sFormatR)
                e.Graphics.DrawString(Format(Selling, Format_AmtWithPaise), Fnt, Brushes.Black, R9, sFormatR)
                e.Graphics.DrawString(Format(MRP, Format_AmtWithPaise), Fnt, Brushes.Black, R10, sFormatR)
                e.Graphics.DrawString(f, Fnt, Brushes.Black, R4, sFormatR)
                ' The Amount column shows each row's net amount, in the same Format_AmtWithPaise
                ' format as rate, selling and MRP.
                e.Graphics.DrawString(Format(netamt, Format_AmtWithPaise), Fnt, Brushes.Black, P3, sFormatR)

                ' A quantity is added only after its row is drawn. Page_Tot_Qty is updated on
                ' every row, so a break on the next row carries the right total to the next page.
                Tot_Qty = Tot_Qty + Val(qty)
                Page_Tot_Qty = Tot_Qty
            Next

            ' This point is reached only when no break occurred. VB then leaves CurRow at
            ' Dv_Dtl.Count, so the test below holds. With no detail rows, CurRow is 0 and Count -
            ' 1 is -1, which also passes.
            More_Page_CurRow = CurRow

            If CurRow >= Dv_Dtl.Count - 1 Then
                More_Page_CurRow = 0
                ' Clearing HasMorePages ends the job after this page. Resetting More_Page_CurRow
                ' makes the next print start at row 0, which also clears Page_Tot_Qty on its first
                ' call.
                e.HasMorePages = False
            End If

            ' The footer rule sits at the height the break test uses, four line heights above the
            ' paper height: 1040 for a height of 1100.
            e.Graphics.DrawLine(Pens.Gray, CurX, CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Height - (LineHeight * 4), Mrgn, CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Height - (LineHeight * 4))

            ' Page total Quantity
            P1 = New Rectangle(CurX, CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Height - (LineHeight * 4), Mrgn * 0.55, LineHeight)
            ' P1, P2 and P4 are the same left 55% box, and "Total" is right-aligned in it. The
            ' quantity total fills the next 13%, and the header net amount takes the last 20%,
            ' ending at Mrgn like the Amount column.
            P2 = New Rectangle(P1.Left, P1.Top, P1.Width, LineHeight)
            P4 = New Rectangle(P2.Left, P2.Top, P2.Width, LineHeight)
            P3 = New Rectangle(P4.Left + P4.Width, P4.Top, Mrgn * 0.13, LineHeight)
            P10 = New Rectangle(CurX + Mrgn * 0.8, P2.Top, Mrgn * 0.2, LineHeight)

            e.Graphics.DrawString("Total", Fnt, Brushes.Black, P2, sFormatR)

            Fnt = Replace_Print_Font(Fnt, New System.Drawing.Font(PrintFontName, 8, FontStyle.Bold))
            ' Tot_Qty is drawn by plain conversion, without the item_decimal format, and covers
            ' every page of the job.
            e.Graphics.DrawString(Tot_Qty, Fnt, Brushes.Black, P3, sFormatR)
            e.Graphics.DrawString(Format(Hd_Net_Amt, Format_AmtWithPaise), Fnt, Brushes.Black, P10, sFormatR)

            Fnt = Replace_Print_Font(Fnt, New System.Drawing.Font(PrintFontName, 8, FontStyle.Regular))
            ' The loop runs Bottom_Skip + 1 times, starting from the last row's CurY: a
            ' Bottom_Skip of 2 adds 45, and a negative value adds nothing.
            For K = 0 To Sto_Print_Ini.Bottom_Skip
                CurY = CurY + LineHeight
            Next
            e.Graphics.DrawString("", Fnt, Brushes.Black, CurX, cury)

            ' PC_Height is the last row's CurY plus the bottom skip and one more line, for example
            ' 500 + 45 + 15 = 560. It leaves out the footer, which is placed from the paper
            ' height.
            PC_Height = CurY + LineHeight

        Catch ex As Exception
            ' Any exception, such as a missing image file, a failed lookup or an absent column, is
            ' reported here. HasMorePages is still false at that point, so printing stops after
            ' this page.
            ShowErrorMsg("Printing", "Print_PrintPage_Sto_WinPrint_Job_01", ex, "", MsgBoxStyle.Critical)
        Finally
            ' Disposes the last font held in Fnt, plus the pen and formats created at the start.
            ' This runs whether the page ended normally, through the break's Exit Sub, or through
            ' the Catch.
            If Fnt IsNot Nothing Then Fnt.Dispose()
            Pn.Dispose() : sFormat.Dispose() : sFormatR.Dispose() : sFormatC.Dispose()
        End Try
    End Sub

#End Region

End Class
