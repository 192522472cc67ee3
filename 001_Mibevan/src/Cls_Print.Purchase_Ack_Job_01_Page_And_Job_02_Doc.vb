' Draws a one-page purchase acknowledgement with GDI+ and builds the PrintDocument that prints it.
' The page handler lays the page out from top to bottom with a running Top coordinate. It draws a
' configurable company header from PurchaseAck_Print_Ini, then a number/date/user/time block and
' distributor details taken from the first rows of Dv_Dtl and Dv_Cust. Next comes an invoice table
' of every Dv_Dtl row with a nonzero amount, then a signature block and up to three footer
' messages. The document builder applies printer, margin, paper and orientation settings from the
' same PurchaseAck_Print_Ini, and Dv_Dtl, Dv_Cust and the Prop_ values must be filled before
' printing starts.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Partial Public Class Cls_Print

#Region "Purchase Acknowledgement Print"
    ''' <summary>
    ''' Handles one PrintPage event and never sets e.HasMorePages, so output ends after this page
    ''' whatever the row count. Every width below is a fraction of Pagewidth, the margin-bounds
    ''' width, so the column shares in each row add up to the full printable width.
    ''' </summary>
    Private Sub Print_PrintPage_Purchase_Acknowledgement_WinPrint_Job_01(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)
        Try
            Dim PrintString As String
            Dim Pagewidth As Integer = e.MarginBounds.Width
            Dim myPen As New Pen(System.Drawing.Color.Gray, 1)
            Dim recf As New System.Drawing.Rectangle
            Dim Left As Integer = 0
            Dim Top As Integer = 0
            ' Height is the row pitch: 15 for the header lines, then raised to 20 before the title
            ' and used for every later row and gap.
            Dim Height As Integer = 15
            Dim Open_Table As Integer
            Dim Footer_Top As Integer

            ' The three formats all centre text vertically and differ only in horizontal
            ' alignment; the Align settings and the column choices below pick among them.
            Dim drawFormat As New StringFormat
            Dim drawFormatRight As New StringFormat
            Dim drawFormatCenter As New StringFormat
            Dim Fontname As String = "Verdana"
            Dim drawFont As Font

            drawFormat.Alignment = StringAlignment.Near
            drawFormat.LineAlignment = StringAlignment.Center

            drawFormatRight.Alignment = StringAlignment.Far
            drawFormatRight.LineAlignment = StringAlignment.Center

            drawFormatCenter.Alignment = StringAlignment.Center
            drawFormatCenter.LineAlignment = StringAlignment.Center

            ''''''''''' Company Details
            'Logo
            If PurchaseAck_Print_Ini.Image <> String.Empty Then
                Dim i As Image
                i = Image.FromFile(PurchaseAck_Print_Ini.Image)
                ' Under Option Strict Off, comparing an Integer to Nothing compares it to 0. A
                ' zero Image_Width therefore falls back to the rest of the page (Pagewidth 800 and
                ' Image_Left 20 give 780), and a zero Image_Height falls back to 50.
                recf = New Rectangle(PurchaseAck_Print_Ini.Image_Left, PurchaseAck_Print_Ini.Image_Top, IIf(PurchaseAck_Print_Ini.Image_Width <> Nothing, PurchaseAck_Print_Ini.Image_Width, Pagewidth - PurchaseAck_Print_Ini.Image_Left), IIf(PurchaseAck_Print_Ini.Image_Height <> Nothing, PurchaseAck_Print_Ini.Image_Height, 50))
                e.Graphics.DrawImage(i, recf)
                ' Image.FromFile keeps the file locked until the image is disposed, so it is
                ' released straight after drawing.
                i.Dispose()
            End If

            'Company Name
            PrintString = ""
            PrintString = Prop_CompName
            ' A CompName_Top of -999 works as a switch that blanks the company name; an empty
            ' string is still drawn at that spot, so nothing shows.
            If PurchaseAck_Print_Ini.CompName_Top = -999 Then PrintString = ""
            ' Zero settings are replaced inside PurchaseAck_Print_Ini itself, not in a local, so
            ' the 12-point default and the width from the next lines stay in the settings object
            ' after this page. The font starts bold and becomes regular only when
            ' CompName_Font_Bold is exactly 0.
            If PurchaseAck_Print_Ini.CompName_Font_Size = Nothing Then PurchaseAck_Print_Ini.CompName_Font_Size = 12
            drawFont = New Font(PurchaseAck_Print_Ini.CompName_Font_Name, PurchaseAck_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            If PurchaseAck_Print_Ini.CompName_Font_Bold = 0 Then drawFont = New Font(PurchaseAck_Print_Ini.CompName_Font_Name, PurchaseAck_Print_Ini.CompName_Font_Size, FontStyle.Regular)
            ' With Pagewidth 800 and CompName_Left 50 the width becomes 750; because it is written
            ' back, a later page keeps 750 even if its margin width differs.
            If PurchaseAck_Print_Ini.CompName_Width = Nothing Then PurchaseAck_Print_Ini.CompName_Width = Pagewidth - PurchaseAck_Print_Ini.CompName_Left
            recf = New Rectangle(PurchaseAck_Print_Ini.CompName_Left, PurchaseAck_Print_Ini.CompName_Top, PurchaseAck_Print_Ini.CompName_Width, PurchaseAck_Print_Ini.CompName_Height)

            ' Only the first character of the Align setting counts, case-insensitively: "Left" or
            ' "l" gives near, "Right" or "r" gives far, and anything else, including an empty
            ' value, centres.
            If Mid(PurchaseAck_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(PrintString, drawFont, System.Drawing.Brushes.Black, recf, drawFormat)
            ElseIf Mid(PurchaseAck_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(PrintString, drawFont, System.Drawing.Brushes.Black, recf, drawFormatRight)
            Else
                e.Graphics.DrawString(PrintString, drawFont, System.Drawing.Brushes.Black, recf, drawFormatCenter)
            End If

            '  Prop_CompAddr
            If PurchaseAck_Print_Ini.CompAddr1_Font_Size = Nothing Then PurchaseAck_Print_Ini.CompAddr1_Font_Size = 12
            ' The address line follows the same rules as the name: zero size defaults to 12 and is
            ' written back, and it is bold unless CompAddr1_Font_Bold is 0.
            drawFont = New Font(PurchaseAck_Print_Ini.CompAddr1_Font_Name, PurchaseAck_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold)
            If PurchaseAck_Print_Ini.CompAddr1_Font_Bold = 0 Then drawFont = New Font(PurchaseAck_Print_Ini.CompAddr1_Font_Name, PurchaseAck_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular)
            ' Prop_CompAddr is used untrimmed and the other parts are trimmed, all joined by
            ' single spaces; an empty part leaves a double space.
            PrintString = Prop_CompAddr + " " + Prop_CompPlace.Trim + " " + Prop_CompCity.Trim + " " + Prop_CompPin.Trim
            If PurchaseAck_Print_Ini.CompAddr1_Width = Nothing Then PurchaseAck_Print_Ini.CompAddr1_Width = Pagewidth - PurchaseAck_Print_Ini.CompAddr1_Left
            recf = New Rectangle(PurchaseAck_Print_Ini.CompAddr1_Left, PurchaseAck_Print_Ini.CompAddr1_Top, PurchaseAck_Print_Ini.CompAddr1_Width, PurchaseAck_Print_Ini.CompAddr1_Height)

            If Mid(PurchaseAck_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(PrintString, drawFont, System.Drawing.Brushes.Black, recf, drawFormat)
            ElseIf Mid(PurchaseAck_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(PrintString, drawFont, System.Drawing.Brushes.Black, recf, drawFormatRight)
            Else
                e.Graphics.DrawString(PrintString, drawFont, System.Drawing.Brushes.Black, recf, drawFormatCenter)
            End If

            Left = 0
            ' Top restarts from the address rectangle's Y, so the tax/phone line sits one Height
            ' (15) below where the address box starts, whatever CompAddr1_Height is.
            Top = recf.Y

            drawFont = New Font(Fontname, 8, FontStyle.Regular)
            PrintString = "GSTin : " + Prop_CompTin.Trim
            Top = (Top + Height)
            recf = New Rectangle(Left, Top, Pagewidth, Height)
            e.Graphics.DrawString(PrintString, drawFont, System.Drawing.Brushes.Black, recf, drawFormat)

            PrintString = "Ph " + Prop_CompPhone.Trim
            ' The phone number goes into the same rectangle as the GSTin, right-aligned, so both
            ' share one line.
            e.Graphics.DrawString(PrintString, drawFont, System.Drawing.Brushes.Black, recf, drawFormatRight)

            Top = (Top + Height)
            e.Graphics.DrawLine(Pens.Gray, Left, Top, Pagewidth, Top)

            '''''''''''' End Company

            Height = 20
            drawFont = New Font(Fontname, 10, FontStyle.Bold)
            PrintString = "Acknowledgement".ToUpper
            If Prop_Duplicate Then
                PrintString = PrintString & " (DUPLICATE)"
            End If
            ' This 12-point bold font replaces the 10-point one set just above. The title box is
            ' Height*2 = 40 tall with the text centred in it.
            drawFont = New Font(Fontname, 12, FontStyle.Bold)
            recf = New Rectangle(Left, Top, Pagewidth, Height * 2)
            e.Graphics.DrawString(PrintString, drawFont, System.Drawing.Brushes.Black, recf, drawFormatCenter)


            ' The No/Date row splits the width as 0.15 + 0.25, a 0.1 gap, then 0.15 + 0.35, which
            ' totals 1.0; with Pagewidth 800 that is 120, 200, an 80 gap, 120 and 280. Under
            ' Option Strict Off these Double products convert implicitly to Integer by rounding.
            Top = (recf.Top + recf.Height)
            PrintString = "No."
            drawFont = New Font(Fontname, 10, FontStyle.Regular)
            recf = New Rectangle(Left, Top, Pagewidth * 0.15, Height)
            ' Label cells follow one pattern: fill with LightGray through the pen's brush,
            ' recolour the pen black for the border, then draw the text. Value cells get only a
            ' gray outline.
            myPen.Color = System.Drawing.Color.LightGray
            e.Graphics.FillRectangle(myPen.Brush, recf)
            myPen.Color = System.Drawing.Color.Black
            e.Graphics.DrawRectangle(myPen, recf)
            e.Graphics.DrawString(PrintString, drawFont, System.Drawing.Brushes.Black, recf, drawFormat)

            ' Header values come from Dv_Dtl(0). With an empty view this throws, and the Catch
            ' below reports it, leaving only what was already drawn.
            Dim ReceiptNo As String = Trim(Dv_Dtl(0)("PurAck_Ref_No").ToString)
            PrintString = ReceiptNo.Trim
            drawFont = New Font(Fontname, 12, FontStyle.Bold)
            ' Each cell starts at the previous cell's right edge (recf.Left + recf.Width), so the
            ' cells in a row sit side by side.
            recf = New Rectangle(recf.Left + recf.Width, Top, Pagewidth * 0.25, Height)
            myPen.Color = System.Drawing.Color.Gray
            e.Graphics.DrawRectangle(myPen, recf)
            e.Graphics.DrawString(PrintString, drawFont, System.Drawing.Brushes.Black, recf, drawFormatCenter)

            PrintString = "Date"
            drawFont = New Font(Fontname, 10, FontStyle.Regular)
            recf = New Rectangle(recf.Left + recf.Width + (Pagewidth * 0.1), Top, Pagewidth * 0.15, Height)
            myPen.Color = System.Drawing.Color.LightGray
            e.Graphics.FillRectangle(myPen.Brush, recf)
            myPen.Color = System.Drawing.Color.Black
            e.Graphics.DrawRectangle(myPen, recf)
            e.Graphics.DrawString(PrintString, drawFont, System.Drawing.Brushes.Black, recf, drawFormat)

            PrintString = Format(Dv_Dtl(0)("PurAck_Date"), "dd/MM/yyyy")
            drawFont = New Font(Fontname, 10, FontStyle.Regular)
            recf = New Rectangle(recf.Left + recf.Width, Top, Pagewidth * 0.35, Height)
            myPen.Color = System.Drawing.Color.Gray
            e.Graphics.DrawRectangle(myPen, recf)
            e.Graphics.DrawString(PrintString, drawFont, System.Drawing.Brushes.Black, recf, drawFormat)

            Top = (recf.Top + recf.Height)
            PrintString = "User"
            drawFont = New Font(Fontname, 10, FontStyle.Regular)
            recf = New Rectangle(Left, Top, Pagewidth * 0.15, Height)
            myPen.Color = System.Drawing.Color.LightGray
            e.Graphics.FillRectangle(myPen.Brush, recf)
            myPen.Color = System.Drawing.Color.Black
            e.Graphics.DrawRectangle(myPen, recf)
            e.Graphics.DrawString(PrintString, drawFont, System.Drawing.Brushes.Black, recf, drawFormat)

            PrintString = Trim(Dv_Dtl(0)("User_Id").ToString)
            drawFont = New Font(Fontname, 10, FontStyle.Regular)
            recf = New Rectangle(recf.Left + recf.Width, Top, Pagewidth * 0.25, Height)
            myPen.Color = System.Drawing.Color.Gray
            e.Graphics.DrawRectangle(myPen, recf)
            e.Graphics.DrawString(PrintString, drawFont, System.Drawing.Brushes.Black, recf, drawFormat)

            PrintString = "Time"
            drawFont = New Font(Fontname, 10, FontStyle.Regular)
            recf = New Rectangle(recf.Left + recf.Width + (Pagewidth * 0.1), Top, Pagewidth * 0.15, Height)
            myPen.Color = System.Drawing.Color.LightGray
            e.Graphics.FillRectangle(myPen.Brush, recf)
            myPen.Color = System.Drawing.Color.Black
            e.Graphics.DrawRectangle(myPen, recf)
            e.Graphics.DrawString(PrintString, drawFont, System.Drawing.Brushes.Black, recf, drawFormat)

            ' Ts is printed as 24-hour time and PurAck_Date as day/month/year, splitting one
            ' record's timestamp data across two cells.
            PrintString = Format(Dv_Dtl(0)("Ts"), "HH:mm:ss")
            drawFont = New Font(Fontname, 10, FontStyle.Regular)
            recf = New Rectangle(recf.Left + recf.Width, Top, Pagewidth * 0.35, Height)
            myPen.Color = System.Drawing.Color.Gray
            e.Graphics.DrawRectangle(myPen, recf)
            e.Graphics.DrawString(PrintString, drawFont, System.Drawing.Brushes.Black, recf, drawFormat)

            ' The divider sits at the bottom edge of the User/Time row; the Top set on the next
            ' line has the same value.
            Top = recf.Y
            Top = (Top + Height)
            e.Graphics.DrawLine(Pens.Gray, Left, Top, Pagewidth, Top)

            Top = (recf.Top + recf.Height)
            PrintString = "Dist Name"
            drawFont = New Font(Fontname, 10, FontStyle.Regular)
            recf = New Rectangle(Left, Top, Pagewidth * 0.15, Height)
            myPen.Color = System.Drawing.Color.LightGray
            e.Graphics.FillRectangle(myPen.Brush, recf)
            myPen.Color = System.Drawing.Color.Black
            e.Graphics.DrawRectangle(myPen, recf)
            e.Graphics.DrawString(PrintString, drawFont, System.Drawing.Brushes.Black, recf, drawFormat)

            ' Distributor details come from the first row of Dv_Cust, which must hold at least one
            ' row, as Dv_Dtl must.
            PrintString = Trim(Dv_Cust(0)("Dist_Name").ToString)
            drawFont = New Font(Fontname, 10, FontStyle.Regular)
            recf = New Rectangle(recf.Left + recf.Width, Top, Pagewidth * 0.85, Height)
            myPen.Color = System.Drawing.Color.Gray
            e.Graphics.DrawRectangle(myPen, recf)
            e.Graphics.DrawString(PrintString, drawFont, System.Drawing.Brushes.Black, recf, drawFormat)

            drawFont = New Font(Fontname, 8, FontStyle.Regular)
            ' Each optional field adds a row only when its trimmed value is non-empty, so blank
            ' fields leave no gap. These rows have no boxes or fill.
            If Trim(Dv_Cust(0)("Dist_Address_1").ToString) <> "" Then
                Top = (Top + Height * 1)
                PrintString = "Address"
                drawFont = New Font(Fontname, 10, FontStyle.Regular)
                recf = New Rectangle(Left, Top, Pagewidth * 0.15, Height)
                e.Graphics.DrawString(PrintString, drawFont, System.Drawing.Brushes.Black, recf, drawFormat)

                PrintString = Trim(Dv_Cust(0)("Dist_Address_1").ToString)
                drawFont = New Font(Fontname, 10, FontStyle.Regular)
                recf = New Rectangle(recf.Left + recf.Width, Top, Pagewidth * 0.85, Height)
                e.Graphics.DrawString(PrintString, drawFont, System.Drawing.Brushes.Black, recf, drawFormat)

            End If

            If Trim(Dv_Cust(0)("Dist_Address_2").ToString) <> "" Then
                Top = (Top + Height * 1)
                PrintString = ""
                drawFont = New Font(Fontname, 10, FontStyle.Regular)
                ' Dist_Address_2 gets an empty label so it reads as a continuation of the address
                ' line above.
                recf = New Rectangle(Left, Top, Pagewidth * 0.15, Height)
                e.Graphics.DrawString(PrintString, drawFont, System.Drawing.Brushes.Black, recf, drawFormat)

                PrintString = Trim(Dv_Cust(0)("Dist_Address_2").ToString)
                drawFont = New Font(Fontname, 10, FontStyle.Regular)
                recf = New Rectangle(recf.Left + recf.Width, Top, Pagewidth * 0.85, Height)
                e.Graphics.DrawString(PrintString, drawFont, System.Drawing.Brushes.Black, recf, drawFormat)
            End If

            If Trim(Dv_Cust(0)("Dist_Place").ToString) <> "" Then
                Top = (Top + Height * 1)
                PrintString = "Place"
                drawFont = New Font(Fontname, 10, FontStyle.Regular)
                recf = New Rectangle(Left, Top, Pagewidth * 0.15, Height)
                e.Graphics.DrawString(PrintString, drawFont, System.Drawing.Brushes.Black, recf, drawFormat)

                PrintString = Trim(Dv_Cust(0)("Dist_Place").ToString)
                drawFont = New Font(Fontname, 10, FontStyle.Regular)
                recf = New Rectangle(recf.Left + recf.Width, Top, Pagewidth * 0.85, Height)
                e.Graphics.DrawString(PrintString, drawFont, System.Drawing.Brushes.Black, recf, drawFormat)
            End If

            If Trim(Dv_Cust(0)("Dist_City").ToString) <> "" Then
                Top = (Top + Height * 1)
                PrintString = "City"
                drawFont = New Font(Fontname, 10, FontStyle.Regular)
                recf = New Rectangle(Left, Top, Pagewidth * 0.15, Height)
                e.Graphics.DrawString(PrintString, drawFont, System.Drawing.Brushes.Black, recf, drawFormat)

                PrintString = Trim(Dv_Cust(0)("Dist_City").ToString)
                drawFont = New Font(Fontname, 10, FontStyle.Regular)
                recf = New Rectangle(recf.Left + recf.Width, Top, Pagewidth * 0.85, Height)
                e.Graphics.DrawString(PrintString, drawFont, System.Drawing.Brushes.Black, recf, drawFormat)
            End If

            If Trim(Dv_Cust(0)("Dist_Gst_Number").ToString) <> "" Then
                Top = (Top + Height * 1)
                PrintString = "Gst"
                drawFont = New Font(Fontname, 10, FontStyle.Regular)
                recf = New Rectangle(Left, Top, Pagewidth * 0.15, Height)
                e.Graphics.DrawString(PrintString, drawFont, System.Drawing.Brushes.Black, recf, drawFormat)
                PrintString = Trim(Dv_Cust(0)("Dist_Gst_Number").ToString)
                drawFont = New Font(Fontname, 10, FontStyle.Regular)
                recf = New Rectangle(recf.Left + recf.Width, Top, Pagewidth * 0.85, Height)
                e.Graphics.DrawString(PrintString, drawFont, System.Drawing.Brushes.Black, recf, drawFormat)
            End If

            ' recf is the last rectangle drawn: the last optional field present, or the Dist Name
            ' value cell when none are. The invoice table therefore starts just below the last
            ' distributor row.
            Top = (recf.Top + recf.Height)
            Open_Table = Top

            Top = Open_Table
            drawFont = New Font(Fontname, 10, FontStyle.Regular)
            PrintString = "Invoice No"
            ' The invoice table columns take 0.3 + 0.35 + 0.35 = 1.0 of Pagewidth; header cells
            ' are filled LightGray with centred text.
            recf = New Rectangle(Left, Top, Pagewidth * 0.3, Height)
            myPen.Color = System.Drawing.Color.LightGray
            e.Graphics.FillRectangle(myPen.Brush, recf)
            myPen.Color = System.Drawing.Color.Gray
            e.Graphics.DrawRectangle(myPen, recf)
            e.Graphics.DrawString(PrintString, drawFont, System.Drawing.Brushes.Black, recf, drawFormatCenter)

            PrintString = "Date"
            recf = New Rectangle(recf.Left + recf.Width, recf.Top, Pagewidth * 0.35, recf.Height)
            myPen.Color = System.Drawing.Color.LightGray
            e.Graphics.FillRectangle(myPen.Brush, recf)
            myPen.Color = System.Drawing.Color.Gray
            e.Graphics.DrawRectangle(myPen, recf)
            e.Graphics.DrawString(PrintString, drawFont, System.Drawing.Brushes.Black, recf, drawFormatCenter)

            PrintString = "Amount"
            recf = New Rectangle(recf.Left + recf.Width, recf.Top, Pagewidth * 0.35, recf.Height)
            myPen.Color = System.Drawing.Color.LightGray
            e.Graphics.FillRectangle(myPen.Brush, recf)
            myPen.Color = System.Drawing.Color.Gray
            e.Graphics.DrawRectangle(myPen, recf)
            e.Graphics.DrawString(PrintString, drawFont, System.Drawing.Brushes.Black, recf, drawFormatCenter)

            Dim ObjAmt As String
            Dim ObjNum As String

            Dim ObjDate As String

            Dim vTop As Integer = 0
            Dim Rows_Count As Integer = 0
            ' Data rows start below the header, and vTop is their running offset from that point.
            Top = (recf.Top + recf.Height)
            For RowCount As Integer = 0 To Dv_Dtl.Count - 1
                If (Dv_Dtl.Count < Rows_Count + 1) Then Exit For
                ' Rows whose amount is zero, empty or non-numeric (Val gives 0) are skipped and
                ' take no vertical space.
                If Val(Dv_Dtl(RowCount)("PurAck_Inv_Amt").ToString & "") = 0 Then Continue For
                ObjNum = Trim(Dv_Dtl(RowCount)("PurAck_Inv_No").ToString & "")
                ObjDate = Format(Dv_Dtl(RowCount)("PurAck_Inv_Date"), "dd/MM/yyyy")
                ' The amount is formatted with the shared Format_AmtWithPaise pattern and, at the
                ' third cell, right-aligned; the number and date are centred.
                ObjAmt = Format(Val(Dv_Dtl(RowCount)("PurAck_Inv_Amt").ToString & ""), Format_AmtWithPaise)

                PrintString = ObjNum
                ' Row boxes are Height+10 = 30 tall, but vTop advances by Height = 20, so each box
                ' reaches 10 units below the top of the next row.
                recf = New Rectangle(Left, Top + vTop, Pagewidth * 0.3, Height + 10)
                myPen.Color = System.Drawing.Color.Gray
                e.Graphics.DrawRectangle(myPen, recf)
                e.Graphics.DrawString(PrintString, drawFont, System.Drawing.Brushes.Black, recf, drawFormatCenter)


                PrintString = ObjDate
                recf = New Rectangle(recf.Left + recf.Width, recf.Top, Pagewidth * 0.35, recf.Height)
                myPen.Color = System.Drawing.Color.Gray
                e.Graphics.DrawRectangle(myPen, recf)
                e.Graphics.DrawString(PrintString, drawFont, System.Drawing.Brushes.Black, recf, drawFormatCenter)

                PrintString = ObjAmt
                recf = New Rectangle(recf.Left + recf.Width, recf.Top, Pagewidth * 0.35, recf.Height)
                myPen.Color = System.Drawing.Color.Gray
                e.Graphics.DrawRectangle(myPen, recf)
                e.Graphics.DrawString(PrintString, drawFont, System.Drawing.Brushes.Black, recf, drawFormatRight)

                vTop = vTop + Height
                Rows_Count = Rows_Count + 1
            Next
            ' When Dv_Dtl has fewer than 6 rows, 6 minus Count empty 20-unit slots are reserved by
            ' moving recf and vTop without drawing, so the footer sits at least six row slots
            ' down. For Count = 2, AddRow runs from 3 to 6, which is four slots or 80 units. Count
            ' includes rows skipped for a zero amount, and those get no padding slot.
            If Dv_Dtl.Count + 1 <= 6 Then
                For AddRow As Integer = Dv_Dtl.Count + 1 To 6
                    recf = New Rectangle(Left, Top + vTop, Pagewidth * 0.3, Height)
                    vTop = vTop + Height
                Next
            End If

            ' Footer_Top is the bottom of recf: the last padding slot (20 tall), the last printed
            ' row (30 tall), or the table header when every row was skipped and there are six or
            ' more.
            Footer_Top = (recf.Top + recf.Height)
            PrintString = "For " + Prop_CompName.ToUpper
            drawFont = New Font(Fontname, 10, FontStyle.Regular)
            recf = New Rectangle(Left, Footer_Top, Pagewidth, Height)
            e.Graphics.DrawString(PrintString, drawFont, System.Drawing.Brushes.Black, recf, drawFormatRight)

            ' The signatory line is placed four blank rows below the "For" line: for Footer_Top F
            ' it lands at F + 20 + 80 = F + 100, leaving room for a signature.
            Top = (recf.Top + recf.Height + (Height * 4))
            PrintString = "Authorised Signatory"
            drawFont = New Font(Fontname, 10, FontStyle.Regular)
            recf = New Rectangle(Left, Top, Pagewidth, Height)
            e.Graphics.DrawString(PrintString, drawFont, System.Drawing.Brushes.Black, recf, drawFormatRight)


            ' Messages restart at Footer_Top and stack down one Height each, left-aligned. Only
            ' non-empty ones are drawn, so a blank Message_1 lets Message_2 move up. With all
            ' three set they land at F+20, F+40 and F+60, above the signatory line at F+100.
            Top = Footer_Top
            If PurchaseAck_Print_Ini.Message_1 <> "" Then
                Top = (Top + Height)
                PrintString = PurchaseAck_Print_Ini.Message_1
                drawFont = New Font(Fontname, 10, FontStyle.Italic)
                recf = New Rectangle(0, Top, Pagewidth, Height)
                e.Graphics.DrawString(PrintString, drawFont, System.Drawing.Brushes.Black, recf, drawFormat)
            End If

            If PurchaseAck_Print_Ini.Message_2 <> "" Then
                Top = (Top + Height)
                PrintString = PurchaseAck_Print_Ini.Message_2
                drawFont = New Font(Fontname, 10, FontStyle.Italic)
                recf = New Rectangle(0, Top, Pagewidth, Height)
                e.Graphics.DrawString(PrintString, drawFont, System.Drawing.Brushes.Black, recf, drawFormat)
            End If
            If PurchaseAck_Print_Ini.Message_3 <> "" Then
                Top = (Top + Height)
                PrintString = PurchaseAck_Print_Ini.Message_3
                drawFont = New Font(Fontname, 10, FontStyle.Italic)
                recf = New Rectangle(0, Top, Pagewidth, Height)
                e.Graphics.DrawString(PrintString, drawFont, System.Drawing.Brushes.Black, recf, drawFormat)
            End If

        Catch ex As Exception
            ' Any exception stops the rest of the drawing and is reported through ShowErrorMsg
            ' without being rethrown, so the job still outputs the partly drawn page.
            ShowErrorMsg("Printing", "Print_PrintPage_Purchase_Acknowledgement_WinPrint_Job_01", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Builds and configures a PrintDocument and returns it unprinted; the caller starts the print.
    ''' Page drawing is done by the Print_PrintPage_Purchase_Acknowledgement_WinPrint_Job_02 handler
    ''' attached at the end.
    ''' </summary>
    Private Function Purchase_Acknowledgement_WinPrint_Job_02() As System.Drawing.Printing.PrintDocument
        Dim pPrintDoc As New System.Drawing.Printing.PrintDocument()
        ' An empty Printer_Name leaves the system default printer selected.
        If PurchaseAck_Print_Ini.Printer_Name <> String.Empty Then
            pPrintDoc.PrinterSettings.PrinterName = PurchaseAck_Print_Ini.Printer_Name
        End If
        ' Printable_Area is measured before the margins and paper size below are applied, so it
        ' reflects the chosen printer's defaults.
        Dim pPrintPageArea As Drawing.RectangleF = Printable_Area(pPrintDoc)
        Dim pWinPrintBmp As New System.Drawing.Bitmap(Convert.ToInt32(Math.Floor(pPrintPageArea.Width)), Convert.ToInt32(Math.Floor(pPrintPageArea.Height)))
        Dim pPrintGraphic As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(pWinPrintBmp)
        Dim pMarginBoundsMain As New System.Drawing.Rectangle(pPrintPageArea.X, pPrintPageArea.Y, pPrintPageArea.Width, pPrintPageArea.Height)
        Dim pMarginBounds As New System.Drawing.Rectangle(pPrintPageArea.X, pPrintPageArea.Y, pPrintPageArea.Width, pPrintPageArea.Height)
        Dim pPageSetting As New Drawing.Printing.PageSettings

        ' Only the left, top and right margins come from the settings; the bottom margin keeps its
        ' default.
        pPrintDoc.DefaultPageSettings.Margins.Left = PurchaseAck_Print_Ini.Margin_left
        pPrintDoc.DefaultPageSettings.Margins.Top = PurchaseAck_Print_Ini.Margin_Top
        pPrintDoc.DefaultPageSettings.Margins.Right = PurchaseAck_Print_Ini.Margin_Right
        ' PaperSize is in hundredths of an inch, so 300 by 1200 is 3 by 12 inches; Landscape, set
        ' below, turns it sideways for the page bounds.
        pPrintDoc.DefaultPageSettings.PaperSize = New System.Drawing.Printing.PaperSize("Custom Paper Size", 300, 1200)

        ' StandardPrintController prints without the progress dialog that the default controller
        ' shows.
        pPrintDoc.PrintController = New Printing.StandardPrintController()
        ' OriginAtMargins moves the page Graphics origin to the top-left margin, so coordinate 0,0
        ' in the page handler lands at the margin corner.
        pPrintDoc.OriginAtMargins = True
        pPrintDoc.DefaultPageSettings.Landscape = True

        ' These are released before returning; page drawing uses the Graphics supplied with each
        ' PrintPage event.
        pPrintGraphic.Dispose()
        pWinPrintBmp.Dispose()
        ' The handler is attached to this new document only, so each call returns a document with
        ' its own single subscription.
        AddHandler pPrintDoc.PrintPage, AddressOf Print_PrintPage_Purchase_Acknowledgement_WinPrint_Job_02
        Return pPrintDoc
    End Function
#End Region

End Class
