' Draws a sales acknowledgement slip onto a print page and builds a delivery-acknowledgement
' PrintDocument sized for roll paper. The page routine lays out rows from the top down, moving one
' vertical cursor (Gtop) through these blocks: customer name and mobile, a Token/PAID banner with
' the bill reference, date/time and cashier/counter grids, the bill amount, an optional note,
' optional payment and coupon details, and an optional barcode. It then stores the final height in
' the shared PC_Height. The document builder does a trial render onto an off-screen bitmap, reads
' PC_Height afterwards and shrinks the custom paper height to match. Only after that does it
' attach the page handler for the real print.
Option Strict Off
Option Explicit On
Imports C1.Win.C1BarCode
Imports System.Drawing.Printing

Partial Public Class Cls_Print
    ''' <summary>
    ''' Every row reads from the class's data views (Dv_Cust, Dv_Head, Dv_Note, Dv_Paym, Dv_Tender,
    ''' Dv_Coupon_Denom). Dv_Head must hold at least one row; if it is empty, the indexer throws and
    ''' the Catch reports the error instead of printing.
    ''' </summary>
    Private Sub Print_PrintPage_Sales_Acknowledgement_WinPrint_Job_01(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim Gcomp As Graphics = e.Graphics
        ' All widths are fractions of the margin width, so the layout scales with the paper.
        Dim PaperWidth As Integer = e.MarginBounds.Width
        Dim R_Head1 As New System.Drawing.Rectangle()
        Dim R_Head2 As New System.Drawing.Rectangle()
        Dim R_Det1 As New System.Drawing.Rectangle()
        Dim R_Det2 As New System.Drawing.Rectangle()
        Dim R_Det3 As New System.Drawing.Rectangle()
        Dim Gpen As New Drawing.Pen(Drawing.Color.Gray, 1.0F)
        Dim Gleft As Integer = 0
        Dim Gtop As Integer = 0
        Dim GHeight As Integer = 15
        Dim FormatL As New StringFormat
        Dim FormatR As New StringFormat
        Dim FormatC As New StringFormat
        Dim DrawStr As String ''--To Draw
        Dim Bill_Ref_No As String = ""
        Dim Gfont As String = "Times New Roman"
        FormatL.Alignment = StringAlignment.Near
        FormatL.LineAlignment = StringAlignment.Center
        FormatR.Alignment = StringAlignment.Far
        FormatR.LineAlignment = StringAlignment.Center
        FormatC.Alignment = StringAlignment.Center
        FormatC.LineAlignment = StringAlignment.Center
        Dim FontName As Font
        Dim cRow As Integer
        Try
            ' This replaces the initial 15, so every row below is 20 units tall unless stated
            ' otherwise.
            GHeight = 20
            FontName = New Font(Gfont, 10, FontStyle.Bold)
            ''Customer details
            If Dv_Cust.Count > 0 Then
                DrawStr = ""
                If Dv_Cust(0)("Cust_Name").ToString <> String.Empty Then
                    ' Gtop starts at 0 and is advanced before each row is drawn, so the first row
                    ' sits at 20, not 0.
                    Gtop += GHeight
                    DrawStr = "Name   :"
                    ' The label cell is a fixed 50 wide, and the value fills the rest of the
                    ' width; with PaperWidth 280 the value spans 50 to 280.
                    R_Head1 = New System.Drawing.Rectangle(Gleft, Gtop, 50, GHeight)
                    FontName = Replace_Print_Font(FontName, New Font(Gfont, 8, FontStyle.Bold))
                    Gcomp.DrawString(DrawStr, FontName, Brushes.Black, R_Head1, FormatL)
                    R_Head1 = New System.Drawing.Rectangle(R_Head1.Left + R_Head1.Width, Gtop, PaperWidth - (R_Head1.Left + R_Head1.Width), GHeight)
                    DrawStr = Dv_Cust(0)("Cust_Name").ToString
                    FontName = Replace_Print_Font(FontName, New Font(Gfont, 8, FontStyle.Regular))
                    Gcomp.DrawString(DrawStr, FontName, Brushes.Black, R_Head1, FormatL)
                End If
                If Dv_Cust(0)("Cust_Mobile").ToString <> String.Empty Then
                    Gtop += GHeight
                    DrawStr = "Mobile :"
                    R_Head1 = New System.Drawing.Rectangle(Gleft, Gtop, 50, GHeight)
                    FontName = Replace_Print_Font(FontName, New Font(Gfont, 8, FontStyle.Bold))
                    Gcomp.DrawString(DrawStr, FontName, Brushes.Black, R_Head1, FormatL)
                    R_Head1 = New System.Drawing.Rectangle(R_Head1.Left + R_Head1.Width, Gtop, PaperWidth - (R_Head1.Left + R_Head1.Width), GHeight)
                    DrawStr = Dv_Cust(0)("Cust_Mobile").ToString
                    FontName = Replace_Print_Font(FontName, New Font(Gfont, 8, FontStyle.Regular))
                    Gcomp.DrawString(DrawStr, FontName, Brushes.Black, R_Head1, FormatL)
                End If
            End If
            FontName = Replace_Print_Font(FontName, New Font(Gfont, 8, FontStyle.Bold))
            DrawStr = "Token".ToUpper
            ' Val turns the property text into a number; the value 2 switches the banner to PAID,
            ' and the same test gates the payment section below.
            If Val(Prop_Collection_Management_Print_DueReceipt) = 2 Then DrawStr = "PAID".ToUpper
            Gtop += GHeight
            ' Banner layout, with PaperWidth 280: the white-on-black label spans 0 to 98 (0.35),
            ' the reference box spans 182 to 280, and the "Bill No" caption right-aligns in the
            ' 84-wide gap (0.3) between them at 98 to 182.
            R_Head1 = New System.Drawing.Rectangle(Gleft, Gtop, PaperWidth * 0.35, GHeight)
            Gpen.DashStyle = Drawing2D.DashStyle.Solid
            Gpen.Color = Color.Black
            Fill_Rect_With_Pen(Gcomp, Gpen, R_Head1)
            Gcomp.DrawString(DrawStr, FontName, Brushes.White, R_Head1, FormatC)
            Bill_Ref_No = Trim(Dv_Head(0)("Bill_Ref_No").ToString)
            DrawStr = Bill_Ref_No.Trim
            FontName = Replace_Print_Font(FontName, New Font(Gfont, 12, FontStyle.Regular Or FontStyle.Bold))
            R_Head1 = New System.Drawing.Rectangle(PaperWidth - (PaperWidth * 0.35), Gtop, PaperWidth * 0.35, GHeight)
            Gpen.Color = Color.Gray
            Gcomp.DrawRectangle(Gpen, R_Head1)
            Gcomp.DrawString(DrawStr, FontName, Brushes.Black, R_Head1, FormatC)
            FontName = Replace_Print_Font(FontName, New Font(Gfont, 8, FontStyle.Regular))
            DrawStr = "Bill No"
            ' Positioned from the left of the reference box, so the caption always sits directly
            ' before it.
            R_Head1 = New System.Drawing.Rectangle(R_Head1.Left - (PaperWidth * 0.3), Gtop, PaperWidth * 0.3, GHeight)
            Gcomp.DrawString(DrawStr, FontName, Brushes.Black, R_Head1, FormatR)

            ' A 5-unit gap separates the banner from the grid, while the cashier row below butts
            ' directly against the date row.
            Gtop = R_Head1.Top + R_Head1.Height + 5
            DrawStr = "Date"
            ' The four cells take 0.21 + 0.3 + 0.23 + 0.26 = 1.0 of the width. With 280 they round
            ' to 59, 84, 64 and 73, which sums to 280 because each cell starts where the previous
            ' one ended.
            R_Head1 = New System.Drawing.Rectangle(Gleft, Gtop, PaperWidth * 0.21, GHeight)
            Gpen.Color = Color.LightGray
            ' Label cells are shaded light gray and outlined in black; value cells get only a gray
            ' outline.
            Fill_Rect_With_Pen(Gcomp, Gpen, R_Head1)
            Gpen.Color = Drawing.Color.Black
            Gcomp.DrawRectangle(Gpen, R_Head1)
            Gcomp.DrawString(DrawStr, FontName, Brushes.Black, R_Head1, FormatL)
            DrawStr = Format(Dv_Head(0)("Bill_Date"), "dd/MM/yyyy")
            R_Head1 = New System.Drawing.Rectangle(R_Head1.Left + R_Head1.Width, Gtop, PaperWidth * 0.3, GHeight)
            Gpen.Color = Drawing.Color.Gray
            Gcomp.DrawRectangle(Gpen, R_Head1)
            Gcomp.DrawString(DrawStr, FontName, Brushes.Black, R_Head1, FormatL)
            DrawStr = "Time"
            R_Head1 = New System.Drawing.Rectangle(R_Head1.Left + R_Head1.Width, Gtop, PaperWidth * 0.23, GHeight)
            Gpen.Color = Color.LightGray
            Fill_Rect_With_Pen(Gcomp, Gpen, R_Head1)
            Gpen.Color = Drawing.Color.Black
            Gcomp.DrawRectangle(Gpen, R_Head1)
            Gcomp.DrawString(DrawStr, FontName, Brushes.Black, R_Head1, FormatL)
            DrawStr = Format(Dv_Head(0)("Bill_Time"), "hh:mm:ss tt")
            R_Head1 = New System.Drawing.Rectangle(R_Head1.Left + R_Head1.Width, Gtop, PaperWidth * 0.26, GHeight)
            Gpen.Color = Color.Gray
            Gcomp.DrawRectangle(Gpen, R_Head1)
            Gcomp.DrawString(DrawStr, FontName, Brushes.Black, R_Head1, FormatL)

            Gtop = R_Head1.Top + R_Head1.Height
            DrawStr = "Cashier"
            R_Head1 = New System.Drawing.Rectangle(Gleft, Gtop, PaperWidth * 0.21, GHeight)
            Gpen.Color = Color.LightGray
            Fill_Rect_With_Pen(Gcomp, Gpen, R_Head1)
            Gpen.Color = Drawing.Color.Black
            Gcomp.DrawRectangle(Gpen, R_Head1)
            Gcomp.DrawString(DrawStr, FontName, Brushes.Black, R_Head1, FormatL)
            ' The cashier cell shows the logged-in user id, not a field from the bill header.
            DrawStr = Login_Id
            R_Head1 = New System.Drawing.Rectangle(R_Head1.Left + R_Head1.Width, Gtop, PaperWidth * 0.3, GHeight)
            Gpen.Color = Drawing.Color.Gray
            Gcomp.DrawRectangle(Gpen, R_Head1)
            Gcomp.DrawString(DrawStr, FontName, Brushes.Black, R_Head1, FormatL)
            DrawStr = "Counter"
            R_Head1 = New System.Drawing.Rectangle(R_Head1.Left + R_Head1.Width, Gtop, PaperWidth * 0.23, GHeight)
            Gpen.Color = Color.LightGray
            Fill_Rect_With_Pen(Gcomp, Gpen, R_Head1)
            Gpen.Color = Drawing.Color.Black
            Gcomp.DrawRectangle(Gpen, R_Head1)
            Gcomp.DrawString(DrawStr, FontName, Brushes.Black, R_Head1, FormatL)
            DrawStr = Trim(Dv_Head(0)("Ctr_Code").ToString)
            R_Head1 = New System.Drawing.Rectangle(R_Head1.Left + R_Head1.Width, Gtop, PaperWidth * 0.26, GHeight)
            Gpen.Color = Drawing.Color.Gray
            Gcomp.DrawRectangle(Gpen, R_Head1)
            Gcomp.DrawString(DrawStr, FontName, Brushes.Black, R_Head1, FormatL)
            ' Two increments: one to clear the cashier row and one to leave a blank row before the
            ' amount.
            Gtop += GHeight
            Gtop += GHeight
            DrawStr = "Bill Amt"
            ' The amount row splits the width 0.4 / 0.6, with the amount right-aligned in a larger
            ' 12pt bold font.
            R_Head1 = New System.Drawing.Rectangle(Gleft, Gtop, PaperWidth * 0.4, GHeight)
            FontName = Replace_Print_Font(FontName, New Font(Gfont, 10, FontStyle.Bold))
            Gpen.Color = Color.LightGray
            Fill_Rect_With_Pen(Gcomp, Gpen, R_Head1)
            Gpen.Color = Color.Gray
            Gcomp.DrawRectangle(Gpen, R_Head1)
            Gcomp.DrawString(DrawStr, FontName, Brushes.Black, R_Head1, FormatL)

            R_Head1 = New System.Drawing.Rectangle(R_Head1.Left + R_Head1.Width, Gtop, PaperWidth * 0.6, GHeight)
            DrawStr = Format(Dv_Head(0)("Bill_Net_Amt"), Format_AmtWithPaise)
            FontName = Replace_Print_Font(FontName, New Font(Gfont, 12, FontStyle.Regular Or FontStyle.Bold))
            Gpen.Color = Drawing.Color.Gray
            Gcomp.DrawRectangle(Gpen, R_Head1)
            Gcomp.DrawString(DrawStr, FontName, Brushes.Black, R_Head1, FormatR)

            ' Gtop now equals the bottom of the amount row, which the note block below depends on.
            Gtop += GHeight

            ''Note
            If Dv_Note.Count > 0 Then
                ' Only a non-empty note draws the double-height (40) box; the label cell is fixed
                ' at 78 wide and the text gets the remainder.
                If Dv_Note(0)("Bill_Note").ToString <> String.Empty Then
                    Gtop += 10
                    R_Head1 = New System.Drawing.Rectangle(Gleft, Gtop, PaperWidth, GHeight * 2)
                    Gpen.Color = Drawing.Color.Gray
                    Gcomp.DrawRectangle(Gpen, R_Head1)
                    R_Head2 = New System.Drawing.Rectangle(Gleft, Gtop, 78, GHeight * 2)

                    R_Det1 = New System.Drawing.Rectangle(R_Head2.Left + R_Head2.Width, R_Head2.Top, PaperWidth - R_Head2.Width, GHeight * 2)
                    DrawStr = "Note"
                    FontName = Replace_Print_Font(FontName, New Font(Gfont, 10, FontStyle.Bold))
                    Gpen.Color = Drawing.Color.Gray
                    Gcomp.DrawRectangle(Gpen, R_Head2)
                    Gcomp.DrawString(DrawStr, FontName, Brushes.Black, R_Head2, FormatL)
                    ' LSet pads or cuts the note to exactly 20 characters so the large 16pt text
                    ' keeps a bounded width.
                    DrawStr = LSet(Dv_Note(0)("Bill_Note").ToString, 20)
                    FontName = Replace_Print_Font(FontName, New Font(Gfont, 16, FontStyle.Regular Or FontStyle.Bold))
                    Gcomp.DrawString(DrawStr, FontName, Brushes.Black, R_Det1, FormatL)
                    FontName = Replace_Print_Font(FontName, New Font(Gfont, 8, FontStyle.Regular))
                End If
                ' When the note is empty, R_Head1 is still the amount row, whose bottom already
                ' equals Gtop, so the cursor does not move.
                Gtop = R_Head1.Top + R_Head1.Height
            End If

            ''----Paymode Details
            Dim cCash_Tender, cCash_Return As Double
            ' Appending an empty string and applying Val turns null or non-numeric fields into 0.
            cCash_Tender = Val(Dv_Head(0)("Bill_Paym_Cash_Tender").ToString & "")
            cCash_Return = Val(Dv_Head(0)("Bill_Paym_Cash_Return").ToString & "")

            If Val(Prop_Collection_Management_Print_DueReceipt) = 2 Then
                ' Resets the row height, so it holds even if an earlier block had changed it.
                GHeight = 20
                Gtop += GHeight
                R_Head1 = New System.Drawing.Rectangle(Gleft, Gtop, PaperWidth, GHeight)
                Gpen.Color = Color.LightGray
                Fill_Rect_With_Pen(Gcomp, Gpen, R_Head1)
                Gpen.Color = Color.Gray
                Gcomp.DrawRectangle(Gpen, R_Head1)
                FontName = Replace_Print_Font(FontName, New Font(Gfont, 10, FontStyle.Bold))
                Gcomp.DrawString("Payment Details", FontName, Brushes.Black, R_Head1, FormatL)
                Gtop = R_Head1.Top + R_Head1.Height
                For cRow = 0 To Dv_Paym.Count - 1
                    ' DataView.Find needs Dv_Tender sorted on the tender code and returns -1 when
                    ' the code is absent. Each payment's tender code must therefore exist there,
                    ' or the indexing on the next lines throws into the Catch.
                    Dim RowTender As Integer = Dv_Tender.Find(Dv_Paym(cRow)("Bill_Paym_TenderCode").ToString)
                    R_Head2 = New System.Drawing.Rectangle(Gleft, Gtop, PaperWidth * 0.4, GHeight)
                    ' The description is cut to 13 characters and padded back to 13 so the colons
                    ' line up; the amount is right-padded to 10 characters.
                    DrawStr = LSet(Mid(Dv_Tender(RowTender)("Description").ToString, 1, 13), 13) & ":"
                    Gcomp.DrawString(DrawStr, FontName, Brushes.Black, R_Head2, FormatL)
                    R_Det1 = New System.Drawing.Rectangle(R_Head2.Left + R_Head2.Width, R_Head2.Top, PaperWidth * 0.3, GHeight)
                    DrawStr = RSet(Format(Val(Dv_Paym(cRow)("Bill_Paym_Amount").ToString), Format_AmtWithPaise), 10)
                    Gcomp.DrawString(DrawStr, FontName, Brushes.Black, R_Det1, FormatL)
                    Gtop = R_Head2.Top + R_Head2.Height
                Next

                ' This draws a Denom / Count / Amount header in columns of 0.25, 0.15 and 0.3 of
                ' the width, followed by one row per coupon denomination.
                If Dv_Coupon_Denom.Count > 0 Then
                    R_Head2 = New System.Drawing.Rectangle(Gleft, Gtop, PaperWidth * 0.25, GHeight)
                    DrawStr = "Denom"
                    Gcomp.DrawString(DrawStr, FontName, Brushes.Black, R_Head2, FormatR)
                    R_Det1 = New System.Drawing.Rectangle(R_Head2.Left + R_Head2.Width, R_Head2.Top, PaperWidth * 0.15, GHeight)
                    DrawStr = "Count"
                    Gcomp.DrawString(DrawStr, FontName, Brushes.Black, R_Det1, FormatR)
                    R_Det2 = New System.Drawing.Rectangle(R_Det1.Left + R_Det1.Width, R_Det1.Top, PaperWidth * 0.3, GHeight)
                    DrawStr = "Amount"
                    Gcomp.DrawString(DrawStr, FontName, Brushes.Black, R_Det2, FormatR)

                    Gtop = R_Head2.Top + R_Head2.Height
                    For cRow = 0 To Dv_Coupon_Denom.Count - 1
                        R_Head2 = New System.Drawing.Rectangle(Gleft, Gtop, PaperWidth * 0.25, GHeight)
                        DrawStr = Format(Val(Dv_Coupon_Denom(cRow)("Denom_Coupon_Rate") & ""), Format_AmtWithPaise)
                        Gcomp.DrawString(DrawStr, FontName, Brushes.Black, R_Head2, FormatR)

                        R_Det1 = New System.Drawing.Rectangle(R_Head2.Left + R_Head2.Width, R_Head2.Top, PaperWidth * 0.15, GHeight)
                        DrawStr = Val(Dv_Coupon_Denom(cRow)("Denom_Coupon_Count") & "")
                        Gcomp.DrawString(DrawStr, FontName, Brushes.Black, R_Det1, FormatR)

                        R_Det2 = New System.Drawing.Rectangle(R_Det1.Left + R_Det1.Width, R_Det1.Top, PaperWidth * 0.3, GHeight)
                        ' The line amount is the rate times the count, computed here rather than
                        ' read from the data; for example, rate 50 and count 3 print 150 in the
                        ' amount format.
                        DrawStr = Format(Val(Dv_Coupon_Denom(cRow)("Denom_Coupon_Rate") & "") * Val(Dv_Coupon_Denom(cRow)("Denom_Coupon_Count") & ""), Format_AmtWithPaise)
                        Gcomp.DrawString(DrawStr, FontName, Brushes.Black, R_Det2, FormatR)

                        Gtop = R_Head2.Top + R_Head2.Height
                    Next
                End If
                ' This border starts at the bottom of the Payment Details header and takes its
                ' height from the header top to the last row's top, which adds exactly one row.
                ' With the header at 200 and two rows at 220 and 240, the box runs from 220 to
                ' 260.
                R_Det3 = New System.Drawing.Rectangle(R_Head1.Left, R_Head1.Top + R_Head1.Height, PaperWidth, R_Head2.Top - R_Head1.Top)
                Gcomp.DrawRectangle(Pens.Gray, R_Det3)
                ' The Tender and Balance lines appear only when change was returned; each amount
                ' right-aligns in the last 0.3 of the width, with a 100-wide label to its left.
                If Val(cCash_Return) <> 0 Then
                    ''Tender
                    R_Head1 = New System.Drawing.Rectangle(Gleft, Gtop, PaperWidth, GHeight)
                    R_Head2 = New System.Drawing.Rectangle(PaperWidth - (PaperWidth * 0.3), Gtop, PaperWidth * 0.3, GHeight)
                    DrawStr = RSet(Format(cCash_Tender, Format_AmtWithPaise), 10)
                    Gcomp.DrawString(DrawStr, FontName, Brushes.Black, R_Head2, FormatR)
                    R_Det1 = New System.Drawing.Rectangle(R_Head2.Left - 100, R_Head2.Top, 100, GHeight)
                    DrawStr = "Tender :"
                    Gcomp.DrawString(DrawStr, FontName, Brushes.Black, R_Det1, FormatR)
                    Gtop += GHeight

                    ''Balance
                    R_Head1 = New System.Drawing.Rectangle(Gleft, Gtop, PaperWidth, GHeight)
                    R_Head2 = New System.Drawing.Rectangle(PaperWidth - (PaperWidth * 0.3), Gtop, PaperWidth * 0.3, GHeight)
                    DrawStr = RSet(Format(cCash_Return, Format_AmtWithPaise), 10)
                    Gcomp.DrawString(DrawStr, FontName, Brushes.Black, R_Head2, FormatR)
                    R_Det1 = New System.Drawing.Rectangle(R_Head2.Left - 100, R_Head2.Top, 100, GHeight)
                    DrawStr = "Balance :"
                    Gcomp.DrawString(DrawStr, FontName, Brushes.Black, R_Det1, FormatR)
                    Gtop = R_Head2.Top + R_Head2.Height
                End If
                ' A second border is stacked under the first, down to the current cursor; with no
                ' cash return its height is 0.
                R_Det3 = New System.Drawing.Rectangle(R_Det3.Left, R_Det3.Top + R_Det3.Height, PaperWidth, Gtop - (R_Det3.Top + R_Det3.Height))
                Gcomp.DrawRectangle(Pens.Gray, R_Det3)
            End If

            Dim BarCode As C1.Win.C1BarCode.C1BarCode
            ' A barcode prints when collection management is on or the due-receipt mode is 1, and
            ' only when a positive barcode height is configured.
            If (Prop_Collection_Management Or Val(Prop_Collection_Management_Print_DueReceipt) = 1) And Val(Prop_Print_Barcode_Height) > 0 Then
                Gtop += GHeight * 2
                ' Heights from 1 to 9 are raised to 10, and the raised value is written back to
                ' the property, so it persists for later prints.
                If Val(Prop_Print_Barcode_Height) < 10 Then
                    Prop_Print_Barcode_Height = 10
                End If

                ' The barcode is centred by starting at a quarter of the width and spanning half
                ' of it; its image is stretched into this rectangle.
                R_Head1 = New System.Drawing.Rectangle(Gleft + (PaperWidth * 0.25), Gtop, PaperWidth * 0.5, Prop_Print_Barcode_Height)
                BarCode = New C1.Win.C1BarCode.C1BarCode

                BarCode.CodeType = CodeTypeEnum.Ansi39x
                BarCode.SizeMode = PictureBoxSizeMode.AutoSize
                ' The barcode encodes Bill_No, whereas the banner above shows Bill_Ref_No.
                BarCode.Text = Trim(Dv_Head(0)("Bill_No").ToString)
                Using objBarImage As Image = BarCode.Image
                    Gcomp.DrawImage(objBarImage, R_Head1)
                End Using

                ' A human-readable caption in the "* value *" form sits 5 units below the bars;
                ' the text is read before the barcode control is disposed.
                R_Head1 = New System.Drawing.Rectangle(R_Head1.Left, R_Head1.Top + R_Head1.Height + 5, R_Head1.Width, GHeight)
                DrawStr = "* " & BarCode.Text & " *"
                BarCode.Dispose()
                FontName = Replace_Print_Font(FontName, New Font(Gfont, 10, FontStyle.Bold))
                Gcomp.DrawString(DrawStr, FontName, Brushes.Black, R_Head1, FormatC)
            End If

            ' The loop runs from 0 through AckBottom_Skip inclusive, so a setting of 3 adds 4 rows
            ' (80 units) of trailing feed.
            For cRow = 0 To Sales_Print_Ini.AckBottom_Skip
                Gtop += GHeight
            Next
            Gcomp.DrawString("", FontName, Brushes.Black, Gleft, Gtop)
            ' PC_Height is the shared result that the document builder reads to shrink roll paper
            ' to the printed content.
            PC_Height = Gtop + GHeight
        Catch ex As Exception
            ShowErrorMsg("Printing", "Print_PrintPage_Sales_Acknowledgement_WinPrint_Job_01", ex, "", MsgBoxStyle.Critical)
        Finally
            ' Only the last font is disposed here, plus the pen and the three StringFormat
            ' objects.
            If FontName IsNot Nothing Then FontName.Dispose()
            Gpen.Dispose()
            FormatL.Dispose()
            FormatR.Dispose()
            FormatC.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Returns a configured but unprinted document; printing it later raises PrintPage, which runs
    ''' the delivery-ack page handler with the printer's graphics.
    ''' </summary>
    Private Function Sales_DeliveryAck_WinPrint_Job_01() As PrintDocument

        Dim document As New PrintDocument()
        ' With an empty printer name, the document keeps the system default printer.
        If Sales_Print_Ini.Printer_Name <> String.Empty Then
            document.PrinterSettings.PrinterName = Sales_Print_Ini.Printer_Name
        End If

        ' The trial render draws on a bitmap the size of the printable area, so measuring the
        ' content never touches the printer.
        Dim m As System.Drawing.RectangleF = Printable_Area(document)
        Dim newBitmap As Bitmap = New Bitmap(System.Convert.ToInt32(System.Math.Floor(m.Width)), System.Convert.ToInt32(System.Math.Floor(m.Height)))
        Dim GFx As Graphics = Graphics.FromImage(newBitmap)

        ' The same rectangle serves as both margin and page bounds for the trial render, so the
        ' handler's width comes from the printable area.
        Dim Big As System.Drawing.Rectangle = New System.Drawing.Rectangle(m.X, m.Y, m.Width, m.Height)
        Dim Bad As System.Drawing.Rectangle = New System.Drawing.Rectangle(m.X, m.Y, m.Width, m.Height)
        Dim ps As System.Drawing.Printing.PageSettings = New System.Drawing.Printing.PageSettings
        document.DefaultPageSettings.Margins.Left = Sales_Print_Ini.Margin_left
        document.DefaultPageSettings.Margins.Top = Sales_Print_Ini.Margin_Top
        document.DefaultPageSettings.Margins.Right = Sales_Print_Ini.Margin_Right
        ' PaperSize units are hundredths of an inch, so this starts as a 3 by 12 inch sheet.
        document.DefaultPageSettings.PaperSize = New PaperSize("Custom Paper Size", 300, 1200)
        ' StandardPrintController prints without the progress dialog that WinForms otherwise
        ' shows.
        document.PrintController = New StandardPrintController()
        ' With the origin at the margins, a handler's x = 0 and y = 0 map to the top-left margin
        ' corner rather than the paper edge.
        document.OriginAtMargins = True
        If Sales_Print_Ini.RollSheet = True Then
            ' On roll paper, the handler runs once against the bitmap only to set PC_Height. The
            ' paper height is then replaced with that value while the 300 width is kept, so the
            ' slip feeds only as far as its content.
            Print_PrintPage_Sales_DeliveryAck_WinPrint_Job_01(document, New PrintPageEventArgs(GFx, Big, Bad, ps))
            document.DefaultPageSettings.PaperSize = New PaperSize("Custom Paper Size", document.DefaultPageSettings.PaperSize.Width, PC_Height)
        End If
        ' The trial graphics and bitmap are released before the real handler is attached; nothing
        ' drawn on them is kept.
        GFx.Dispose()
        newBitmap.Dispose()
        AddHandler document.PrintPage, New PrintPageEventHandler(AddressOf Print_PrintPage_Sales_DeliveryAck_WinPrint_Job_01)
        Return document
    End Function
End Class
