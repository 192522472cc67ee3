' Draws a one-page delivery slip for a sales bill inside a PrintPage handler. The bill data comes
' from the class's data views, and the layout settings come from Sales_Print_Ini. Payments are
' scanned first, so the amount settled by tender types 3 and 6 is ready before the amount rows are
' drawn. A single vertical cursor, Print_Top, then moves down the page through each block in turn:
' company name, title, optional customer rows, and bill number, counter, date and time. After
' those come a grid of amount cells and blank handwriting cells, three ruled lines, sign-off rows,
' and an optional framed list of reminder items. Column positions are fractions of the margin
' width starting at x 0, the final cursor is stored in PC_Height, and HasMorePages is never set,
' so printing ends after this page.
Imports System.IO.Ports
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Drawing.Printing

Partial Public Class Cls_Print

#Region "Print_Graphics_Sales"

    ''' <summary>
    ''' Handles one PrintPage event, reading all its data from members of the enclosing class;
    ''' Dv_Head must hold at least one row, since its first row is read without a count check.
    ''' </summary>
    Private Sub Print_PrintPage_Sales_DeliverySlip_WinPrint_Job_04(ByVal sender As Object, ByVal e As Drawing.Printing.PrintPageEventArgs)

            Dim Line As String

            ' Print_Top is the vertical cursor: every block uses it as its row top and adds
            ' Line_Height after drawing, so any row inserted must advance it the same way or the
            ' rows after it will overlap.
            Dim Print_Top As Integer
            Dim Print_Left As Integer
            Dim Print_Developer_Top As Integer
            Dim Print_Page_No As Integer

            Dim Pk As Integer
            Dim Line_Height As Integer
            Dim TotalItems As Integer

            Dim PrintWidth As Integer
            ' Every column width and left offset below is a fraction of this width, and the left
            ' edge is Print_Left, which stays 0; with a margin width of 700, a 0.2 label cell is
            ' 140 wide.
            PrintWidth = e.MarginBounds.Width


            Dim Rect_Print As New Rectangle
            Rect_Print = New System.Drawing.Rectangle

            ' Reused for cell shading and borders: before each labelled cell its colour is
            ' switched to LightGray for the fill and back to Gray for the outline.
            Dim GrayPen As New Pen(Color.Gray, 1)

            Print_Developer_Top = 0
            Print_Top = 0
            Print_Left = 0
            Print_Page_No = 1

            ' This starting height is replaced by 20 before anything is drawn; 20 is used for the
            ' heading and customer block, and 24 from the bill number rows on.
            Line_Height = 24


            Dim strFormat As New StringFormat
            Dim strFormat_Right As New StringFormat
            Dim strFormatCenter As New StringFormat

            Dim Font_Name As String = "Times New Roman"
            Dim Font_Size As Integer = 10
            Dim Print_Font As Font

            Dim rectDrawArea As New Rectangle
            rectDrawArea = New System.Drawing.Rectangle

            Dim RectBill As New Rectangle
            RectBill = New System.Drawing.Rectangle

            Dim RectQty_Free As New Rectangle
            RectQty_Free = New System.Drawing.Rectangle


            Dim RectDescri As New Rectangle
            RectDescri = New System.Drawing.Rectangle

            Dim RectBill_Terminal As New Rectangle
            RectBill_Terminal = New System.Drawing.Rectangle

            Dim RectBill_User As New Rectangle
            RectBill_User = New System.Drawing.Rectangle

            Dim RectParty As New Rectangle
            RectParty = New System.Drawing.Rectangle

            ' All three formats centre text vertically in its rectangle and differ only
            ' horizontally: Near for labels, Far for amounts and quantities, Center for headings.
            strFormat.Alignment = StringAlignment.Near
            strFormat.LineAlignment = StringAlignment.Center


            strFormat_Right.Alignment = StringAlignment.Far
            strFormat_Right.LineAlignment = StringAlignment.Center

            strFormatCenter.Alignment = StringAlignment.Center
            strFormatCenter.LineAlignment = StringAlignment.Center

        Try

            Dim Rate_FG As String
            Dim Disc_FG As Double


            Dim TTCUR_LINE_NO As Long

            Dim Item_Row As DataRow
            Dim Tender_Row As DataRow

            Dim Tra_Row As DataRow
            Dim Rate As Double
            Dim Desc As String

            Dim CounterItem As String
            Dim Line_DateTime As String

            Dim TokenNo As String
            Dim TrcAmount As Double, BillSettleAmt As Double
            Dim SlmValue As Double, PtsValue As Double, WinPtsValue As Double, CrcValue As Double

            Dim TT_Index As Integer

            Dim Tender_Type As String = "0"

            Dim Paym_Total As Double
            Dim Min_BillTime As Long
            Dim Tender_Desc As String

            Dim Unit_Price_Total As Double

            Dim CounterCollection As String
            Dim UserCode As String

            Dim Share_Perc As Double
            Dim Share_Amt As Double

            Dim ph As Integer
            Dim PM_Ref_No As String
            Dim PM_Tot As Double = 0

            Dim Remarks_Desc As String
            Dim Remarks_Code As String
            Dim Line_Remarks As String

            Dim Hdr_Width As Integer
            Dim Bill_Mode As String
            Dim Bill_TenderMode As String

            Dim G_Charges As Double

            Dim Item_No As Integer
            Dim Item_Dec As Integer
            Dim Item_Is_Remind As Integer
            Dim Item_Remind_Qty As Integer
            Dim Item_LngShort_Name As String

            'Find Tender Total of Tender Types 3 and 6
            ph = 0


            ' Sums into BillSettleAmt, which starts at 0, the amounts of payments whose tender has
            ' TenderType 3 or 6. Payments of 300 (type 1), 250 (type 3) and 150 (type 6) give 400.
            ' This must run before the Recd and Bal cells, which are derived from it.
            For ph = 0 To Dv_Paym.Count - 1

                ' DataView.Find searches on the view's sort key, so Dv_Tender must be sorted by
                ' tender code for this to return the index of the matching tender row.
                TT_Index = Dv_Tender.Find(Dv_Paym(ph).Item("Bill_Paym_TenderCode").ToString)
                ' Val reads the leading number of the text, so a blank or non-numeric TenderType
                ' counts as 0 and its payment is not summed.
                If Val(Dv_Tender(TT_Index).Item("TenderType").ToString) = 3 Or Val(Dv_Tender(TT_Index).Item("TenderType").ToString) = 6 Then
                    BillSettleAmt += Val(Dv_Paym(ph).Item("Bill_Paym_Amount").ToString)

                End If
            Next

            Line_Height = 20

            'Comp Name
            Print_Font = New Font(Font_Name, 10, FontStyle.Bold)
            Line = ""
            Line = Prop_CompName
            ' A CompName_Top of -999 turns the company name off: the text becomes empty, and the
            ' cursor later starts below the image area instead of below this rectangle.
            If Sales_Print_Ini.CompName_Top = -999 Then

                Line = ""
            End If


            ' Font name, size and weight come from Sales_Print_Ini; a CompName_Font_Bold of 0
            ' switches to regular weight.
            Print_Font = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompName_Font_Bold = 0 Then Print_Font = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Regular)

            ' A width of 0 means the name runs to the right edge: with PrintWidth 700 and
            ' CompName_Left 50 the width becomes 650. The result is written back into
            ' Sales_Print_Ini, so later calls see the computed width instead of 0.
            If Sales_Print_Ini.CompName_Width = 0 Then Sales_Print_Ini.CompName_Width = PrintWidth - Sales_Print_Ini.CompName_Left
            Rect_Print = New Rectangle(Sales_Print_Ini.CompName_Left, Sales_Print_Ini.CompName_Top, Sales_Print_Ini.CompName_Width, Sales_Print_Ini.CompName_Height)

            ' Only the first character of CompName_Align counts, compared case-insensitively: L
            ' aligns left, R aligns right, and anything else, including an empty setting, centres
            ' the name.
            If Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then

                e.Graphics.DrawString(Line, Print_Font, System.Drawing.Brushes.Black, Rect_Print, strFormat)
            ElseIf Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then

                e.Graphics.DrawString(Line, Print_Font, System.Drawing.Brushes.Black, Rect_Print, strFormat_Right)
            Else
                e.Graphics.DrawString(Line, Print_Font, System.Drawing.Brushes.Black, Rect_Print, strFormatCenter)
            End If


            Print_Left = 0

            ' With the name turned off, the cursor starts at the bottom of the configured image
            ' area (Image_Top plus Image_Height); otherwise it starts at the bottom of the name
            ' rectangle.
            If Sales_Print_Ini.CompName_Top = -999 Then
                Print_Top = Sales_Print_Ini.Image_Top + Sales_Print_Ini.Image_Height
            Else
                Print_Top = Rect_Print.Top + Rect_Print.Height

            End If

            ' Leaves one blank line between the heading and the title.
            Print_Top = Print_Top + Line_Height


            'Title
            Print_Font = New Font(Font_Name, 10, FontStyle.Bold)
            Line = "Delivery Slip".ToUpper
            ' The title sits in the middle 80% of the width: with PrintWidth 700 it spans x 70 to
            ' 630 and is centred there.
            Rect_Print = New Rectangle(CInt(PrintWidth * 0.1), Print_Top, CInt(PrintWidth * 0.8), Line_Height)
            e.Graphics.DrawString(Line, Print_Font, System.Drawing.Brushes.Black, Rect_Print, strFormatCenter)

            Print_Top = Print_Top + Line_Height

            'Party Details ...

            If Dv_Cust.Count > 0 Then

                ' The customer block is drawn only when Dv_Cust has rows, uses only its first row,
                ' and begins with one extra blank line.
                Print_Top = Print_Top + Line_Height

                Line = ""
                ' Each customer field gets a row only when its text is non-empty, so blank fields
                ' leave no gap. Each row has a bold label in the first 20% of the width and the
                ' regular-weight value across the rest. Print_Top advances only for rows actually
                ' drawn.
                If Dv_Cust.Item(0).Item("Cust_Id").ToString <> String.Empty Then
                    'Print Code
                    Line = "ID"
                    Rect_Print = New Rectangle(Print_Left, Print_Top, CInt(PrintWidth * 0.2), Line_Height)
                    Print_Font = New Font(Font_Name, 10, FontStyle.Bold)
                    e.Graphics.DrawString(Line, Print_Font, System.Drawing.Brushes.Black, Rect_Print, strFormat)

                    ' The value cell starts where the label cell ends and takes the remaining
                    ' width, so with PrintWidth 700 it spans x 140 to 700.
                    Rect_Print = New Rectangle(Rect_Print.Left + Rect_Print.Width, Print_Top, PrintWidth - (Rect_Print.Left + Rect_Print.Width), Line_Height)
                    Line = Dv_Cust.Item(0).Item("Cust_Id").ToString
                    Print_Font = New Font(Font_Name, 10, FontStyle.Regular)
                    e.Graphics.DrawString(Line, Print_Font, System.Drawing.Brushes.Black, Rect_Print, strFormat)
                    Print_Top = Print_Top + Line_Height
                End If


                If Dv_Cust.Item(0).Item("Cust_Name").ToString <> String.Empty Then
                    'Print Name
                    Line = "Name"
                    Rect_Print = New Rectangle(Print_Left, Print_Top, CInt(PrintWidth * 0.2), Line_Height)
                    Print_Font = New Font(Font_Name, 10, FontStyle.Bold)
                    e.Graphics.DrawString(Line, Print_Font, System.Drawing.Brushes.Black, Rect_Print, strFormat)

                    Rect_Print = New Rectangle(Rect_Print.Left + Rect_Print.Width, Print_Top, PrintWidth - (Rect_Print.Left + Rect_Print.Width), Line_Height)
                    Line = Dv_Cust.Item(0).Item("Cust_Name").ToString
                    Print_Font = New Font(Font_Name, 10, FontStyle.Regular)
                    e.Graphics.DrawString(Line, Print_Font, System.Drawing.Brushes.Black, Rect_Print, strFormat)
                    Print_Top = Print_Top + Line_Height
                End If


                If Dv_Cust.Item(0).Item("Cust_Address_1").ToString <> String.Empty Then
                    'Print Address 1
                    Line = "Addr1"
                    Rect_Print = New Rectangle(Print_Left, Print_Top, CInt(PrintWidth * 0.2), Line_Height)
                    Print_Font = New Font(Font_Name, 10, FontStyle.Bold)
                    e.Graphics.DrawString(Line, Print_Font, System.Drawing.Brushes.Black, Rect_Print, strFormat)

                    Rect_Print = New Rectangle(Rect_Print.Left + Rect_Print.Width, Print_Top, PrintWidth - (Rect_Print.Left + Rect_Print.Width), Line_Height)
                    Line = Dv_Cust.Item(0).Item("Cust_Address_1").ToString
                    Print_Font = New Font(Font_Name, 10, FontStyle.Regular)
                    e.Graphics.DrawString(Line, Print_Font, System.Drawing.Brushes.Black, Rect_Print, strFormat)
                    Print_Top = Print_Top + Line_Height
                End If

                If Dv_Cust.Item(0).Item("Cust_Address_2").ToString <> String.Empty Then
                    'Print Address 2
                    Line = "Addr2"
                    Rect_Print = New Rectangle(Print_Left, Print_Top, CInt(PrintWidth * 0.2), Line_Height)
                    Print_Font = New Font(Font_Name, 10, FontStyle.Bold)
                    e.Graphics.DrawString(Line, Print_Font, System.Drawing.Brushes.Black, Rect_Print, strFormat)

                    Rect_Print = New Rectangle(Rect_Print.Left + Rect_Print.Width, Print_Top, PrintWidth - (Rect_Print.Left + Rect_Print.Width), Line_Height)
                    Line = Dv_Cust.Item(0).Item("Cust_Address_2").ToString
                    Print_Font = New Font(Font_Name, 10, FontStyle.Regular)
                    e.Graphics.DrawString(Line, Print_Font, System.Drawing.Brushes.Black, Rect_Print, strFormat)
                    Print_Top = Print_Top + Line_Height
                End If
                If Dv_Cust.Item(0).Item("Cust_Address_3").ToString <> String.Empty Then
                    'Print Address 3
                    Line = "Addr3"
                    Rect_Print = New Rectangle(Print_Left, Print_Top, CInt(PrintWidth * 0.2), Line_Height)
                    Print_Font = New Font(Font_Name, 10, FontStyle.Bold)
                    e.Graphics.DrawString(Line, Print_Font, System.Drawing.Brushes.Black, Rect_Print, strFormat)

                    Rect_Print = New Rectangle(Rect_Print.Left + Rect_Print.Width, Print_Top, PrintWidth - (Rect_Print.Left + Rect_Print.Width), Line_Height)
                    Line = Dv_Cust.Item(0).Item("Cust_Address_3").ToString
                    Print_Font = New Font(Font_Name, 10, FontStyle.Regular)
                    e.Graphics.DrawString(Line, Print_Font, System.Drawing.Brushes.Black, Rect_Print, strFormat)
                    Print_Top = Print_Top + Line_Height
                End If

                If Dv_Cust.Item(0).Item("Cust_Place").ToString <> String.Empty Then
                    'Print Place
                    Line = "Place"
                    Rect_Print = New Rectangle(Print_Left, Print_Top, CInt(PrintWidth * 0.2), Line_Height)
                    Print_Font = New Font(Font_Name, 10, FontStyle.Bold)
                    e.Graphics.DrawString(Line, Print_Font, System.Drawing.Brushes.Black, Rect_Print, strFormat)

                    Rect_Print = New Rectangle(Rect_Print.Left + Rect_Print.Width, Print_Top, PrintWidth - (Rect_Print.Left + Rect_Print.Width), Line_Height)
                    Line = Dv_Cust.Item(0).Item("Cust_Place").ToString
                    Print_Font = New Font(Font_Name, 10, FontStyle.Regular)
                    e.Graphics.DrawString(Line, Print_Font, System.Drawing.Brushes.Black, Rect_Print, strFormat)
                    Print_Top = Print_Top + Line_Height
                End If


                If Dv_Cust.Item(0).Item("Cust_Mobile").ToString <> String.Empty Then
                    'Print Mobile
                    Line = "Mobile"
                    Rect_Print = New Rectangle(Print_Left, Print_Top, CInt(PrintWidth * 0.2), Line_Height)
                    Print_Font = New Font(Font_Name, 10, FontStyle.Bold)
                    e.Graphics.DrawString(Line, Print_Font, System.Drawing.Brushes.Black, Rect_Print, strFormat)

                    Rect_Print = New Rectangle(Rect_Print.Left + Rect_Print.Width, Print_Top, PrintWidth - (Rect_Print.Left + Rect_Print.Width), Line_Height)
                    Line = Dv_Cust.Item(0).Item("Cust_Mobile").ToString
                    Print_Font = New Font(Font_Name, 10, FontStyle.Regular)
                    e.Graphics.DrawString(Line, Print_Font, System.Drawing.Brushes.Black, Rect_Print, strFormat)
                    Print_Top = Print_Top + Line_Height
                End If

            End If

            ' Leaves a gap line after the customer block, or after the title when there is no
            ' customer. Rows then grow to 24 high for the boxed fields that follow.
            Print_Top = Print_Top + Line_Height
            Line_Height = 24

            'Bill No
            Line = "No"
            ' Labelled cells share one pattern: a LightGray shaded box with a Gray border and a
            ' bold label, followed by a value cell marked only by an underline along its bottom
            ' edge. The fill comes before the border so the outline stays visible.
            Rect_Print = New Rectangle(Print_Left, Print_Top, CInt(PrintWidth * 0.2), Line_Height)
            Print_Font = New Font(Font_Name, 10, FontStyle.Bold)
            GrayPen.Color = Color.LightGray
            ' Pen.Brush yields a brush in the pen's current colour, so the colour is set to
            ' LightGray just before the fill and restored to Gray before the outline.
            e.Graphics.FillRectangle(GrayPen.Brush, Rect_Print)
            GrayPen.Color = Color.Gray
            e.Graphics.DrawRectangle(GrayPen, Rect_Print)
            e.Graphics.DrawString(Line, Print_Font, System.Drawing.Brushes.Black, Rect_Print, strFormat)

            ' The row splits at half the width: on the left a 20% label and a 30% value, and at
            ' 50% the Ctr label and value with the same widths, together filling the whole width.
            Rect_Print = New Rectangle(Rect_Print.Left + Rect_Print.Width, Print_Top, CInt(PrintWidth * 0.3), Line_Height)
            ' The bill reference is trimmed and printed bold, while the counter code in the right
            ' half uses regular weight.
            Line = Trim(Dv_Head.Item(0).Item("Bill_Ref_No").ToString)
            Print_Font = New Font(Font_Name, 10, FontStyle.Bold)
            e.Graphics.DrawLine(Pens.Gray, Rect_Print.Left, Rect_Print.Top + Rect_Print.Height, Rect_Print.Left + Rect_Print.Width, Rect_Print.Top + Rect_Print.Height)
            e.Graphics.DrawString(Line, Print_Font, System.Drawing.Brushes.Black, Rect_Print, strFormat)

            'Counter
            Line = "Ctr"
            Rect_Print = New Rectangle(CInt(PrintWidth * 0.5), Print_Top, CInt(PrintWidth * 0.2), Line_Height)
            Print_Font = New Font(Font_Name, 10, FontStyle.Bold)
            GrayPen.Color = Color.LightGray
            e.Graphics.FillRectangle(GrayPen.Brush, Rect_Print)
            GrayPen.Color = Color.Gray
            e.Graphics.DrawRectangle(GrayPen, Rect_Print)
            e.Graphics.DrawString(Line, Print_Font, System.Drawing.Brushes.Black, Rect_Print, strFormat)

            Rect_Print = New Rectangle(Rect_Print.Left + Rect_Print.Width, Print_Top, CInt(PrintWidth * 0.3), Line_Height)
            Line = Trim(Dv_Head.Item(0).Item("Ctr_Code").ToString)
            Print_Font = New Font(Font_Name, 10, FontStyle.Regular)
            e.Graphics.DrawLine(Pens.Gray, Rect_Print.Left, Rect_Print.Top + Rect_Print.Height, Rect_Print.Left + Rect_Print.Width, Rect_Print.Top + Rect_Print.Height)
            e.Graphics.DrawString(Line, Print_Font, System.Drawing.Brushes.Black, Rect_Print, strFormat)


            Print_Top = Print_Top + Line_Height


            'Date
            Line = "Date"
            Rect_Print = New Rectangle(Print_Left, Print_Top, CInt(PrintWidth * 0.2), Line_Height)
            Print_Font = New Font(Font_Name, 10, FontStyle.Bold)
            GrayPen.Color = Color.LightGray
            e.Graphics.FillRectangle(GrayPen.Brush, Rect_Print)
            GrayPen.Color = Color.Gray
            e.Graphics.DrawRectangle(GrayPen, Rect_Print)
            e.Graphics.DrawString(Line, Print_Font, System.Drawing.Brushes.Black, Rect_Print, strFormat)

            Rect_Print = New Rectangle(Rect_Print.Left + Rect_Print.Width, Print_Top, CInt(PrintWidth * 0.3), Line_Height)
            ' The bill date prints as two-digit day, two-digit month and four-digit year separated
            ' by slashes.
            Line = Format(Dv_Head.Item(0).Item("Bill_Date"), "dd/MM/yyyy")
            Print_Font = New Font(Font_Name, 10, FontStyle.Bold)
            e.Graphics.DrawLine(Pens.Gray, Rect_Print.Left, Rect_Print.Top + Rect_Print.Height, Rect_Print.Left + Rect_Print.Width, Rect_Print.Top + Rect_Print.Height)
            e.Graphics.DrawString(Line, Print_Font, System.Drawing.Brushes.Black, Rect_Print, strFormat)


            'Time
            Line = "Time"
            Rect_Print = New Rectangle(CInt(PrintWidth * 0.5), Print_Top, CInt(PrintWidth * 0.2), Line_Height)
            Print_Font = New Font(Font_Name, 10, FontStyle.Bold)
            GrayPen.Color = Color.LightGray
            e.Graphics.FillRectangle(GrayPen.Brush, Rect_Print)
            GrayPen.Color = Color.Gray
            e.Graphics.DrawRectangle(GrayPen, Rect_Print)
            e.Graphics.DrawString(Line, Print_Font, System.Drawing.Brushes.Black, Rect_Print, strFormat)

            Rect_Print = New Rectangle(Rect_Print.Left + Rect_Print.Width, Print_Top, CInt(PrintWidth * 0.3), Line_Height)
            ' hh with tt gives a 12-hour clock followed by an AM or PM marker; this value uses a
            ' 9-point regular font, one size smaller than the other values in this block.
            Line = Format(Dv_Head.Item(0).Item("Bill_Time"), "hh:mm:ss tt")
            Print_Font = New Font(Font_Name, 9, FontStyle.Regular)
            e.Graphics.DrawLine(Pens.Gray, Rect_Print.Left, Rect_Print.Top + Rect_Print.Height, Rect_Print.Left + Rect_Print.Width, Rect_Print.Top + Rect_Print.Height)

            e.Graphics.DrawString(Line, Print_Font, System.Drawing.Brushes.Black, Rect_Print, strFormat)

            ' Two advances leave one empty row between the date and time line and the grid below.
            Print_Top = Print_Top + Line_Height
            Print_Top = Print_Top + Line_Height

            'Gani Bag
            Line = "Gani Bag"
            ' The next three rows form a grid: on the left a 30% label and a blank 20% underlined
            ' cell, and on the right a 15% label with a 35% right-aligned amount. The blank cells
            ' have an empty string drawn in them, so only their underline shows.
            Rect_Print = New Rectangle(Print_Left, Print_Top, CInt(PrintWidth * 0.3), Line_Height)
            Print_Font = New Font(Font_Name, 10, FontStyle.Bold)
            GrayPen.Color = Color.LightGray
            e.Graphics.FillRectangle(GrayPen.Brush, Rect_Print)
            GrayPen.Color = Color.Gray
            e.Graphics.DrawRectangle(GrayPen, Rect_Print)
            e.Graphics.DrawString(Line, Print_Font, System.Drawing.Brushes.Black, Rect_Print, strFormat)

            Rect_Print = New Rectangle(Rect_Print.Left + Rect_Print.Width, Print_Top, CInt(PrintWidth * 0.2), Line_Height)
            Line = ""
            Print_Font = New Font(Font_Name, 10, FontStyle.Bold)
            e.Graphics.DrawLine(Pens.Gray, Rect_Print.Left, Rect_Print.Top + Rect_Print.Height, Rect_Print.Left + Rect_Print.Width, Rect_Print.Top + Rect_Print.Height)

            e.Graphics.DrawString(Line, Print_Font, System.Drawing.Brushes.Black, Rect_Print, strFormat)

            Line = "Amt"
            Rect_Print = New Rectangle(CInt(PrintWidth * 0.5), Print_Top, CInt(PrintWidth * 0.15), Line_Height)
            Print_Font = New Font(Font_Name, 10, FontStyle.Bold)
            GrayPen.Color = Color.LightGray
            e.Graphics.FillRectangle(GrayPen.Brush, Rect_Print)
            GrayPen.Color = Color.Gray
            e.Graphics.DrawRectangle(GrayPen, Rect_Print)
            e.Graphics.DrawString(Line, Print_Font, System.Drawing.Brushes.Black, Rect_Print, strFormat)

            Rect_Print = New Rectangle(Rect_Print.Left + Rect_Print.Width, Print_Top, CInt(PrintWidth * 0.35), Line_Height)
            ' Amt shows the bill's net amount using the shared Format_AmtWithPaise pattern.
            Line = Format(Dv_Head.Item(0).Item("Bill_Net_Amt"), Format_AmtWithPaise)
            Print_Font = New Font(Font_Name, 10, FontStyle.Bold)
            e.Graphics.DrawLine(Pens.Gray, Rect_Print.Left, Rect_Print.Top + Rect_Print.Height, Rect_Print.Left + Rect_Print.Width, Rect_Print.Top + Rect_Print.Height)

            e.Graphics.DrawString(Line, Print_Font, System.Drawing.Brushes.Black, Rect_Print, strFormat_Right)

            Print_Top = Print_Top + Line_Height

            'Box
            Line = "Box"
            Rect_Print = New Rectangle(Print_Left, Print_Top, CInt(PrintWidth * 0.3), Line_Height)
            Print_Font = New Font(Font_Name, 10, FontStyle.Bold)
            GrayPen.Color = Color.LightGray
            e.Graphics.FillRectangle(GrayPen.Brush, Rect_Print)
            GrayPen.Color = Color.Gray
            e.Graphics.DrawRectangle(GrayPen, Rect_Print)
            e.Graphics.DrawString(Line, Print_Font, System.Drawing.Brushes.Black, Rect_Print, strFormat)

            Rect_Print = New Rectangle(Rect_Print.Left + Rect_Print.Width, Print_Top, CInt(PrintWidth * 0.2), Line_Height)
            Line = ""
            Print_Font = New Font(Font_Name, 10, FontStyle.Bold)
            e.Graphics.DrawLine(Pens.Gray, Rect_Print.Left, Rect_Print.Top + Rect_Print.Height, Rect_Print.Left + Rect_Print.Width, Rect_Print.Top + Rect_Print.Height)

            e.Graphics.DrawString(Line, Print_Font, System.Drawing.Brushes.Black, Rect_Print, strFormat)

            Line = "Recd"
            Rect_Print = New Rectangle(CInt(PrintWidth * 0.5), Print_Top, CInt(PrintWidth * 0.15), Line_Height)
            Print_Font = New Font(Font_Name, 10, FontStyle.Bold)
            GrayPen.Color = Color.LightGray
            e.Graphics.FillRectangle(GrayPen.Brush, Rect_Print)
            GrayPen.Color = Color.Gray
            e.Graphics.DrawRectangle(GrayPen, Rect_Print)
            e.Graphics.DrawString(Line, Print_Font, System.Drawing.Brushes.Black, Rect_Print, strFormat)

            Rect_Print = New Rectangle(Rect_Print.Left + Rect_Print.Width, Print_Top, CInt(PrintWidth * 0.35), Line_Height)
            Line = ""
            ' Recd is the net amount minus the tender 3 and 6 total, and stays blank when that
            ' difference is 0. A net of 1500 with BillSettleAmt 400 shows 1100; when type 3 and 6
            ' payments make up the full 1500, it is blank.
            If Val(Dv_Head.Item(0).Item("Bill_Net_Amt")) - Val(BillSettleAmt) <> 0 Then Line = Format(Val(Dv_Head.Item(0).Item("Bill_Net_Amt")) - Val(BillSettleAmt), Format_AmtWithPaise)
            Print_Font = New Font(Font_Name, 10, FontStyle.Bold)
            e.Graphics.DrawLine(Pens.Gray, Rect_Print.Left, Rect_Print.Top + Rect_Print.Height, Rect_Print.Left + Rect_Print.Width, Rect_Print.Top + Rect_Print.Height)

            e.Graphics.DrawString(Line, Print_Font, System.Drawing.Brushes.Black, Rect_Print, strFormat_Right)

            Print_Top = Print_Top + Line_Height


            Line = "Carry Bag"
            Rect_Print = New Rectangle(Print_Left, Print_Top, CInt(PrintWidth * 0.3), Line_Height)
            Print_Font = New Font(Font_Name, 10, FontStyle.Bold)
            GrayPen.Color = Color.LightGray
            e.Graphics.FillRectangle(GrayPen.Brush, Rect_Print)
            GrayPen.Color = Color.Gray
            e.Graphics.DrawRectangle(GrayPen, Rect_Print)
            e.Graphics.DrawString(Line, Print_Font, System.Drawing.Brushes.Black, Rect_Print, strFormat)

            Rect_Print = New Rectangle(Rect_Print.Left + Rect_Print.Width, Print_Top, CInt(PrintWidth * 0.2), Line_Height)
            Line = ""
            Print_Font = New Font(Font_Name, 10, FontStyle.Bold)
            e.Graphics.DrawLine(Pens.Gray, Rect_Print.Left, Rect_Print.Top + Rect_Print.Height, Rect_Print.Left + Rect_Print.Width, Rect_Print.Top + Rect_Print.Height)

            e.Graphics.DrawString(Line, Print_Font, System.Drawing.Brushes.Black, Rect_Print, strFormat)

            Line = "Bal"
            Rect_Print = New Rectangle(CInt(PrintWidth * 0.5), Print_Top, CInt(PrintWidth * 0.15), Line_Height)
            Print_Font = New Font(Font_Name, 10, FontStyle.Bold)
            GrayPen.Color = Color.LightGray
            e.Graphics.FillRectangle(GrayPen.Brush, Rect_Print)
            GrayPen.Color = Color.Gray
            e.Graphics.DrawRectangle(GrayPen, Rect_Print)
            e.Graphics.DrawString(Line, Print_Font, System.Drawing.Brushes.Black, Rect_Print, strFormat)

            Rect_Print = New Rectangle(Rect_Print.Left + Rect_Print.Width, Print_Top, CInt(PrintWidth * 0.35), Line_Height)
            Line = ""
            Print_Font = New Font(Font_Name, 10, FontStyle.Bold)
            ' Bal shows the tender 3 and 6 total in a larger 14-point bold font, and stays blank
            ' when that total is 0; with BillSettleAmt 400 it shows 400.
            If BillSettleAmt <> 0 Then
                Line = Format(BillSettleAmt, Format_AmtWithPaise)
                Print_Font = New Font(Font_Name, 14, FontStyle.Bold)
            End If
            e.Graphics.DrawLine(Pens.Gray, Rect_Print.Left, Rect_Print.Top + Rect_Print.Height, Rect_Print.Left + Rect_Print.Width, Rect_Print.Top + Rect_Print.Height)

            e.Graphics.DrawString(Line, Print_Font, System.Drawing.Brushes.Black, Rect_Print, strFormat_Right)

            Print_Top = Print_Top + Line_Height
            ' Returns to the 10-point bold font after the possibly larger Bal value.
            Print_Font = New Font(Font_Name, 10, FontStyle.Bold)


            ' pk and Pk are the same variable, since Visual Basic names are case-insensitive. Each
            ' pass moves down one row and draws a full-width rule, giving three ruled lines. With
            ' Print_Top at 400 and rows of 24, the lines fall at 424, 448 and 472, and the next
            ' row's top sits on the last of these.
            For pk = 1 To 3
                Print_Top = Print_Top + Line_Height
                e.Graphics.DrawLine(Pens.Gray, Print_Left, Print_Top, PrintWidth, Print_Top)
            Next pk

            Line = "Tot.Items"
            ' The Tot.Items, Packed By and Recd by rows each pair a 30% shaded label with a 70%
            ' underlined cell holding an empty string, so the two cells span the full width and
            ' leave space to write in.
            Rect_Print = New Rectangle(Print_Left, Print_Top, CInt(PrintWidth * 0.3), Line_Height)
            Print_Font = New Font(Font_Name, 10, FontStyle.Bold)
            GrayPen.Color = Color.LightGray
            e.Graphics.FillRectangle(GrayPen.Brush, Rect_Print)
            GrayPen.Color = Color.Gray
            e.Graphics.DrawRectangle(GrayPen, Rect_Print)
            e.Graphics.DrawString(Line, Print_Font, System.Drawing.Brushes.Black, Rect_Print, strFormat)

            Rect_Print = New Rectangle(Rect_Print.Left + Rect_Print.Width, Print_Top, CInt(PrintWidth * 0.7), Line_Height)
            Line = ""
            Print_Font = New Font(Font_Name, 10, FontStyle.Bold)
            e.Graphics.DrawLine(Pens.Gray, Rect_Print.Left, Rect_Print.Top + Rect_Print.Height, Rect_Print.Left + Rect_Print.Width, Rect_Print.Top + Rect_Print.Height)

            e.Graphics.DrawString(Line, Print_Font, System.Drawing.Brushes.Black, Rect_Print, strFormat)


            'Packed By

            Print_Top = Print_Top + Line_Height

            Line = "Packed By"
            Rect_Print = New Rectangle(Print_Left, Print_Top, CInt(PrintWidth * 0.3), Line_Height)
            Print_Font = New Font(Font_Name, 10, FontStyle.Bold)
            GrayPen.Color = Color.LightGray
            e.Graphics.FillRectangle(GrayPen.Brush, Rect_Print)
            GrayPen.Color = Color.Gray
            e.Graphics.DrawRectangle(GrayPen, Rect_Print)
            e.Graphics.DrawString(Line, Print_Font, System.Drawing.Brushes.Black, Rect_Print, strFormat)

            Rect_Print = New Rectangle(Rect_Print.Left + Rect_Print.Width, Print_Top, CInt(PrintWidth * 0.7), Line_Height)
            Line = ""
            Print_Font = New Font(Font_Name, 10, FontStyle.Bold)
            e.Graphics.DrawLine(Pens.Gray, Rect_Print.Left, Rect_Print.Top + Rect_Print.Height, Rect_Print.Left + Rect_Print.Width, Rect_Print.Top + Rect_Print.Height)

            e.Graphics.DrawString(Line, Print_Font, System.Drawing.Brushes.Black, Rect_Print, strFormat)

            Print_Top = Print_Top + Line_Height

            Line = "Recd by"
            Rect_Print = New Rectangle(Print_Left, Print_Top, CInt(PrintWidth * 0.3), Line_Height)
            Print_Font = New Font(Font_Name, 10, FontStyle.Bold)
            GrayPen.Color = Color.LightGray
            e.Graphics.FillRectangle(GrayPen.Brush, Rect_Print)
            GrayPen.Color = Color.Gray
            e.Graphics.DrawRectangle(GrayPen, Rect_Print)
            e.Graphics.DrawString(Line, Print_Font, System.Drawing.Brushes.Black, Rect_Print, strFormat)

            Rect_Print = New Rectangle(Rect_Print.Left + Rect_Print.Width, Print_Top, CInt(PrintWidth * 0.7), Line_Height)
            Line = ""
            Print_Font = New Font(Font_Name, 10, FontStyle.Bold)
            e.Graphics.DrawLine(Pens.Gray, Rect_Print.Left, Rect_Print.Top + Rect_Print.Height, Rect_Print.Left + Rect_Print.Width, Rect_Print.Top + Rect_Print.Height)

            e.Graphics.DrawString(Line, Print_Font, System.Drawing.Brushes.Black, Rect_Print, strFormat)


            'Remind Items

            If Val(Sales_Print_Ini.Print_DeliverySlip_RemindItem) = 1 Then

                ' The reminder list is drawn only when the Print_DeliverySlip_RemindItem setting
                ' reads as 1. It starts 10 units below the bottom of the Recd by cell, under a
                ' full-width shaded header band.
                Print_Top = Rect_Print.Top + Rect_Print.Height + 10
                RectBill = New Rectangle(Print_Left, Print_Top, PrintWidth, Line_Height)
                GrayPen.Color = Color.LightGray
                e.Graphics.FillRectangle(GrayPen.Brush, RectBill)
                GrayPen.Color = Color.Gray
                e.Graphics.DrawRectangle(GrayPen, RectBill)


                Print_Font = New Font(Font_Name, 9, FontStyle.Bold)
                Line = "Description"
                ' The description takes 80% of the width and the right-aligned quantity 20%, both
                ' in the header and in every item row.
                RectDescri = New Rectangle(Print_Left, Print_Top, CInt(PrintWidth * 0.8), Line_Height)
                RectQty_Free = New Rectangle(RectDescri.Left + RectDescri.Width, RectDescri.Top, CInt(PrintWidth * 0.2), Line_Height)

                e.Graphics.DrawString("Description", Print_Font, System.Drawing.Brushes.Black, RectDescri, strFormat)
                e.Graphics.DrawString("Qty", Print_Font, System.Drawing.Brushes.Black, RectQty_Free, strFormat_Right)

                ' RectBill is reset to a zero-height rectangle whose top lies just under the
                ' header band; after the loop its height is stretched to frame the list.
                RectBill = New Rectangle(RectDescri.Left, RectDescri.Top + RectDescri.Height, PrintWidth, 0)
                Dim Fnt_Descri As Font, Fnt_Qty As Font, Fnt_Mrp As Font, Fnt_item_code As Font, Fnt_Srno As Font

                ' All five item fonts refer to the same 9-point bold font object.
                Fnt_Descri = Print_Font
                Fnt_Qty = Print_Font
                Fnt_Mrp = Print_Font
                Fnt_item_code = Print_Font
                Fnt_Srno = Print_Font

                ' Pk is reused as the detail row index; rows whose void quantity is not 0 are
                ' skipped entirely and are not counted.
                For Pk = 0 To Dv_Dtl.Count - 1


                    If Val(Dv_Dtl.Item(Pk).Item("Bill_Void_Qty").ToString) = 0 Then
                        ' Rate holds the line's billed quantity and Disc_FG its free quantity,
                        ' read as numbers through Val.
                        TTCUR_LINE_NO = Val(Dv_Dtl.Item(Pk).Item("Bill_Item_Code").ToString)
                        Desc = Trim(Dv_Dtl.Item(Pk).Item("Bill_Item_Name").ToString).ToUpper
                        Rate = Val(Dv_Dtl.Item(Pk).Item("Bill_Qty").ToString)
                        Disc_FG = Val(Dv_Dtl.Item(Pk).Item("Bill_Free_Qty").ToString)

                        ' Finds the item row by item code, which needs Dv_Item sorted on that
                        ' code. A result of -1 leaves every item value at 0, so the line cannot
                        ' qualify as a reminder.
                        ph = Dv_Item.Find(TTCUR_LINE_NO)
                        Item_No = 0
                        Item_Dec = 0
                        Item_Is_Remind = 0
                        Item_Remind_Qty = 0
                        Item_LngShort_Name = String.Empty
                        If ph >= 0 Then
                            ' Item_No receives item_decimal, the number of decimal places used
                            ' when the quantity is formatted below.
                            Item_No = Val(Dv_Item.Item(ph).Item("item_decimal").ToString)
                            Item_Is_Remind = Val(Dv_Item.Item(ph).Item("item_is_remind").ToString)
                            Item_Remind_Qty = Val(Dv_Item.Item(ph).Item("item_remind_qty").ToString)

                            ' The regional short name is used only when Item_ID is not "0",
                            ' Prop_Regional_Langauge is non-empty, and the short name itself is
                            ' non-empty; otherwise the upper-cased bill item name is printed.
                            If Trim(Dv_Item.Item(ph).Item("Item_ID").ToString) <> "0" And Prop_Regional_Langauge <> String.Empty And Trim(Dv_Item.Item(ph).Item("item_lngShort_Name").ToString) <> "" Then
                                Item_LngShort_Name = Trim(Dv_Item.Item(ph).Item("item_lngShort_Name").ToString)
                            End If

                        End If


                        ' TotalItems counts every non-void detail row, whether or not that row is
                        ' then printed, and decides below whether a separator is drawn.
                        TotalItems = TotalItems + 1

                        ' A line prints when its item is flagged for reminder and either its
                        ' billed or its free quantity reaches item_remind_qty. With a threshold of
                        ' 5, a billed 6 qualifies, while a billed 3 with 0 free does not; a
                        ' threshold of 0 lets any flagged line through.
                        If Val(Item_Is_Remind) > 0 And (Val(Item_Remind_Qty) <= Val(Rate) Or Val(Item_Remind_Qty) <= Val(Disc_FG)) Then
                            ' The decimals follow item_decimal: 0 gives the pattern #0, so 3
                            ' prints as 3, while 2 gives #0.00, so 2.5 prints as 2.50.
                            Rate_FG = Format(Rate, IIf(Item_No = 0, "#0", "#0." & New String("0"c, Item_No)))

                            ' Each row starts at the bottom of the previous description cell,
                            ' which serves as the cursor inside the list; the first row starts
                            ' just under the header band.
                            Print_Top = RectDescri.Top + RectDescri.Height
                            ' From the second counted detail row on, a dotted rule is drawn above
                            ' the row. GrayPen keeps the Dot style from here on, while the frame
                            ' after the loop uses Pens.Gray and so stays solid.
                            If TotalItems > 1 Then
                                GrayPen.Color = Color.Gray
                                GrayPen.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot
                                e.Graphics.DrawLine(GrayPen, Print_Left, Print_Top, PrintWidth, Print_Top)
                            End If

                            RectDescri = New Rectangle(Print_Left, Print_Top, CInt(PrintWidth * 0.8), Line_Height)
                            RectQty_Free = New Rectangle(RectDescri.Left + RectDescri.Width, RectDescri.Top, CInt(PrintWidth * 0.2), Line_Height)

                            ' A positive billed quantity gives a normal row. A line with only a
                            ' free quantity prints in bold with Free before the free quantity, so
                            ' 2 free units with item_decimal 0 print as Free 2.
                            If Rate > 0 Then


                                If Item_LngShort_Name <> "" Then
                                    ' The regional name is drawn through Draw_With_Temp_Font, with
                                    ' a font built from the Prop_Regional_Langauge family,
                                    ' Language_Font_Size and the current bold style.
                                    Draw_With_Temp_Font(e.Graphics, Item_LngShort_Name, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, Print_Font.Style), System.Drawing.Brushes.Black, RectDescri, strFormat)
                                Else
                                    e.Graphics.DrawString(Desc, Fnt_Descri, System.Drawing.Brushes.Black, RectDescri, strFormat)
                                End If

                                e.Graphics.DrawString(Rate_FG, Fnt_item_code, System.Drawing.Brushes.Black, RectQty_Free, strFormat_Right)
                            ElseIf Disc_FG > 0 And Rate = 0 Then

                                Rate_FG = Format(Disc_FG, IIf(Item_No = 0, "#0", "#0." & New String("0"c, Item_No)))

                                If Item_LngShort_Name <> "" Then
                                    Draw_With_Temp_Font(e.Graphics, Item_LngShort_Name, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, FontStyle.Bold), System.Drawing.Brushes.Black, RectDescri, strFormat)
                                Else
                                    Draw_With_Temp_Font(e.Graphics, Desc, New Font(Fnt_Descri.Name, Fnt_Descri.Size, FontStyle.Bold), System.Drawing.Brushes.Black, RectDescri, strFormat)
                                End If

                                Draw_With_Temp_Font(e.Graphics, "Free " & Rate_FG, New Font(Fnt_item_code.Name, Fnt_item_code.Size, FontStyle.Bold), System.Drawing.Brushes.Black, RectQty_Free, strFormat_Right)
                            End If

                        End If

                    End If

                Next

            End If

            ' Stretches the frame from just under the header to the bottom of the last quantity
            ' cell: with the frame top at 300 and a last row at 348 of height 24, the height
            ' becomes 72.
            RectBill = New Rectangle(RectBill.Left, RectBill.Top, RectBill.Width, RectQty_Free.Top + RectQty_Free.Height - RectBill.Top)
            e.Graphics.DrawRectangle(Pens.Gray, RectBill)

            'Bottom Skip Lines
            For Pk = 0 To Sales_Print_Ini.AckBottom_Skip
                Print_Top = Print_Top + Line_Height
            Next

            e.Graphics.DrawString("", Print_Font, System.Drawing.Brushes.Black, Print_Left, Print_Top)


            ' PC_Height receives the cursor plus one line, the vertical extent this slip used.
            PC_Height = Print_Top + Line_Height

        Catch ex As Exception
            ' Any exception ends the drawing at the point it occurred and is handed to
            ' ShowErrorMsg under the Printing caption with the Critical style.
            ShowErrorMsg("Printing", "Print_PrintPage_Sales_DeliverySlip_WinPrint_Job_01", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

#End Region
End Class
