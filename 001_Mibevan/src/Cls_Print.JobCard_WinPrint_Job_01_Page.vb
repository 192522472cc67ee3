' Prints one page of a service-invoice job card by drawing straight onto the PrintPage graphics.
' Positions come from the JobCard_Print_Ini layout settings and from fixed row offsets counted up
' from the bottom of the page. Data comes from the first row of Dv_Job_Head and from the rows of
' Dv_Job_Spares. When the spares list reaches the reserved footer area, the page is marked
' "Continue ...", and the row index and serial number are saved in More_Page_CurRow and
' More_Page_Sno. The printing framework then calls again for the next page, which resumes from
' those values. Totals, amount in words and the footer messages are drawn on every page, anchored
' to the usable height H.
Imports System.Drawing.Printing
Imports Newtonsoft.Json
Imports System.Data.SqlClient

Partial Public Class Cls_Print
    ''' <summary>
    ''' Handles a PrintDocument.PrintPage event for this layout, and sender must be the
    ''' PrintDocument. Each call lays out, from the top down, the header, the customer and invoice
    ''' blocks and as many spare rows as fit. It then draws the bottom-anchored totals and messages
    ''' and sets e.HasMorePages so the framework knows whether to call again.
    ''' </summary>
    Private Sub Print_PrintPage_JobCard_Winprint_job_01(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)
        ' Orientation is read from the document's default page settings, not from e.PageSettings,
        ' so this follows whatever the caller configured on the document.
        Dim Landscape As Boolean = CType(sender, Printing.PrintDocument).DefaultPageSettings.Landscape

        ' Pg_W is the drawing width, while x-coordinates start at Cs = 0 rather than at
        ' MarginBounds.Left.
        Dim Pg_W As Integer = e.MarginBounds.Width
        Dim Cs As Integer = 0
        Dim Pg_H As Integer = 0
        Dim RowH As Integer = 15
        Dim gstr As String
        Dim SFont As System.Drawing.StringFormat = New System.Drawing.StringFormat()
        Dim SFont_L As System.Drawing.StringFormat = New System.Drawing.StringFormat()
        Dim SFont_R As System.Drawing.StringFormat = New System.Drawing.StringFormat()
        Dim RF As Rectangle = New Rectangle()
        Dim P As System.Drawing.Pen = New System.Drawing.Pen(Color.Gray, 1)
        Dim R1 As Rectangle = New Rectangle()
        Dim R2 As Rectangle = New Rectangle()
        Dim R3 As Rectangle = New Rectangle()
        Dim R4 As Rectangle = New Rectangle()
        Dim R5 As Rectangle = New Rectangle()
        Dim R6 As Rectangle = New Rectangle()
        Dim R7 As Rectangle = New Rectangle()
        Dim R8 As Rectangle = New Rectangle()
        Dim R9 As Rectangle = New Rectangle()
        Dim R10 As Rectangle = New Rectangle()

        Dim Fcus As String = "Verdana"
        Dim F As Font

        Dim H As Integer
        Dim Hc As Double = 1
        If Prop_Print_A4Cut_Sheet Then Hc = 0.5
        ' H is the height that every footer offset is measured from. With a paper height of 1100
        ' and A4 cut-sheet mode (Hc = 0.5), H = 550, so the page is laid out in its top half.
        H = CType(sender, Printing.PrintDocument).DefaultPageSettings.PaperSize.Height * Hc
        ' In landscape the cut-sheet factor applies to the width instead, and H becomes the margin
        ' height rather than the paper height.
        If Landscape Then
            Pg_W = e.MarginBounds.Width * Hc
            H = e.MarginBounds.Height
        End If

        ' SFont is left-aligned and SFont_R right-aligned, while SFont_L centres text. All three
        ' centre vertically within their rectangles.
        SFont.Alignment = StringAlignment.Near
        SFont.LineAlignment = StringAlignment.Center
        SFont_R.Alignment = StringAlignment.Far
        SFont_R.LineAlignment = StringAlignment.Center
        SFont_L.Alignment = StringAlignment.Center
        SFont_L.LineAlignment = StringAlignment.Center
        Try
            ' An empty path skips the logo. A width of 0 stretches it from Image_Left to Pg_W, and
            ' a height of 0 falls back to 50.
            If JobCard_Print_Ini.Image <> String.Empty Then
                Dim Img As Image = Image.FromFile(JobCard_Print_Ini.Image)
                RF = New Rectangle(JobCard_Print_Ini.Image_Left, JobCard_Print_Ini.Image_Top,
                                   IIf(JobCard_Print_Ini.Image_Width <> 0, JobCard_Print_Ini.Image_Width, Pg_W - JobCard_Print_Ini.Image_Left),
                                   IIf(JobCard_Print_Ini.Image_Height <> 0, JobCard_Print_Ini.Image_Height, 50))
                e.Graphics.DrawImage(Img, RF)
                ' The image is released as soon as it is drawn, so the file is not held open for
                ' the rest of the page.
                Img.Dispose()
            End If

            'Company Details-----------USE
            Dim Addr As String = ""
            Addr = Prop_CompName
            ' A CompName_Top of -999 makes the name draw as an empty string, so the rectangle is
            ' still laid out but nothing is printed.
            If JobCard_Print_Ini.CompName_Top = -999 Then Addr = ""
            F = New Font(JobCard_Print_Ini.CompName_Font_Name, JobCard_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            ' The bold font is built first and swapped for a regular one only when the Bold flag
            ' is 0, so any other value prints bold.
            If JobCard_Print_Ini.CompName_Font_Bold = 0 Then F = Replace_Print_Font(F, New Font(JobCard_Print_Ini.CompName_Font_Name, JobCard_Print_Ini.CompName_Font_Size, FontStyle.Regular))
            ' A zero width is written back into JobCard_Print_Ini, so later pages and later prints
            ' reuse the width computed from this call's Pg_W.
            If JobCard_Print_Ini.CompName_Width = 0 Then JobCard_Print_Ini.CompName_Width = Pg_W - JobCard_Print_Ini.CompName_Left
            RF = New Rectangle(JobCard_Print_Ini.CompName_Left, JobCard_Print_Ini.CompName_Top, JobCard_Print_Ini.CompName_Width, JobCard_Print_Ini.CompName_Height)
            ' Alignment is chosen from the first letter of the setting, case-insensitively. "L" is
            ' left and "R" is right, and anything else, including an empty value, is centred.
            If Mid(JobCard_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Addr, F, Brushes.Black, RF, SFont)
            ElseIf Mid(JobCard_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Addr, F, Brushes.Black, RF, SFont_R)
            Else
                e.Graphics.DrawString(Addr, F, Brushes.Black, RF, SFont_L)
            End If

            'Addr1---------------
            F = Replace_Print_Font(F, New Font(JobCard_Print_Ini.CompAddr1_Font_Name, JobCard_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold))
            If JobCard_Print_Ini.CompAddr1_Font_Bold = 0 Then F = Replace_Print_Font(F, New Font(JobCard_Print_Ini.CompAddr1_Font_Name, JobCard_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular))
            Addr = Prop_CompAddr
            If JobCard_Print_Ini.CompAddr1_Width = 0 Then JobCard_Print_Ini.CompAddr1_Width = Pg_W - JobCard_Print_Ini.CompAddr1_Left
            RF = New Rectangle(JobCard_Print_Ini.CompAddr1_Left, JobCard_Print_Ini.CompAddr1_Top, JobCard_Print_Ini.CompAddr1_Width, JobCard_Print_Ini.CompAddr1_Height)
            If Mid(JobCard_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Addr, F, Brushes.Black, RF, SFont)
            ElseIf Mid(JobCard_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Addr, F, Brushes.Black, RF, SFont_R)
            Else
                e.Graphics.DrawString(Addr, F, Brushes.Black, RF, SFont_L)
            End If

            'Addr2-------------
            F = Replace_Print_Font(F, New Font(JobCard_Print_Ini.CompAddr2_Font_Name, JobCard_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold))
            If JobCard_Print_Ini.CompAddr2_Font_Bold = 0 Then F = Replace_Print_Font(F, New Font(JobCard_Print_Ini.CompAddr2_Font_Name, JobCard_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular))
            ' The second address line joins place, city and PIN with single spaces. Blank parts
            ' still leave their separating spaces.
            Addr = Prop_CompPlace.Trim + " " + Prop_CompCity.Trim + " " + Prop_CompPin.Trim
            If JobCard_Print_Ini.CompAddr2_Width = 0 Then JobCard_Print_Ini.CompAddr2_Width = Pg_W - JobCard_Print_Ini.CompAddr2_Left
            RF = New Rectangle(JobCard_Print_Ini.CompAddr2_Left, JobCard_Print_Ini.CompAddr2_Top, JobCard_Print_Ini.CompAddr2_Width, JobCard_Print_Ini.CompAddr2_Height)
            If Mid(JobCard_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Addr, F, Brushes.Black, RF, SFont)
            ElseIf Mid(JobCard_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Addr, F, Brushes.Black, RF, SFont_R)
            Else
                e.Graphics.DrawString(Addr, F, Brushes.Black, RF, SFont_L)
            End If

            'Company Phone, Vat--------------------
            Cs = 0
            ' This row is placed one RowH below the top of the second address rectangle, not below
            ' its bottom, so a tall CompAddr2_Height can overlap it.
            Pg_H = RF.Y
            F = Replace_Print_Font(F, New Font(Fcus, 8, FontStyle.Regular))
            gstr = "GSTin : " + Prop_CompTin.Trim
            ' The GSTIN text is blanked when there is no TIN or when VAT details are switched off.
            ' Either way the row is still reserved.
            If Prop_CompTin.Trim = "" Then gstr = ""
            If Prop_Print_Vat_Details = False Then gstr = ""
            Pg_H = Pg_H + RowH
            RF = New Rectangle(Cs, Pg_H, Pg_W - JobCard_Print_Ini.Left, RowH)
            e.Graphics.DrawString(gstr, F, Brushes.Black, RF, SFont)

            gstr = "Ph " + Prop_CompPhone.Trim
            If Prop_CompPhone.Trim = "" Then gstr = ""
            ' The phone is drawn right-aligned in the same rectangle as the GSTIN, so both share
            ' one line at opposite edges.
            e.Graphics.DrawString(gstr, F, Brushes.Black, RF, SFont_R)

            'TITLE -- Service Invoice (Duplicate) -----------
            Pg_H = Pg_H + RowH
            gstr = "Service Invoice"
            If Prop_Duplicate = True Then gstr = gstr & " (Duplicate)"
            RF = New Rectangle(Cs, Pg_H, Pg_W, RowH)
            Draw_With_Temp_Font(e.Graphics, gstr, New Font("Verdana", 10, FontStyle.Bold), Brushes.Black, RF, SFont_L)

            ' Skips two rows below the title before the separator line.
            Pg_H = Pg_H + RowH + RowH
            e.Graphics.DrawLine(Pens.Gray, Cs, Pg_H, Pg_W, Pg_H)

            ' The left half becomes a black band with white text as the customer heading. RF keeps
            ' this rectangle until the invoice band reuses it.
            RF = New Rectangle(Cs, Pg_H, Pg_W * 0.5, RowH)
            P.DashStyle = Drawing2D.DashStyle.Solid
            P.Color = Color.Black
            e.Graphics.FillRectangle(P.Brush, RF)
            gstr = "Customer Details"
            e.Graphics.DrawString(gstr, F, Brushes.White, RF, SFont)

            Pg_H = Pg_H + RowH + 3
            R1 = New Rectangle(Cs, Pg_H, Pg_W * 0.5, RowH)
            ' Customer rows split the left half 20% for labels and 80% for values.
            R3 = New Rectangle(R1.Left, R1.Top, R1.Width * 0.2, R1.Height)
            gstr = "Name"
            F = Replace_Print_Font(F, New Font(Fcus, 8, FontStyle.Regular))
            e.Graphics.DrawString(gstr, F, Brushes.Black, R3, SFont)

            ' Name and mobile are drawn only when there is a head row. R4 at the Phone row is
            ' derived from the R4 set here, so both checks must stay together.
            If Dv_Job_Head.Count > 0 Then
                R4 = New Rectangle(R3.Left + R3.Width, R3.Top, R1.Width * 0.8, R3.Height)
                gstr = Dv_Job_Head(0)("Cust_Name").ToString
                F = Replace_Print_Font(F, New Font(Fcus, 8, FontStyle.Bold))
                e.Graphics.DrawString(gstr, F, Brushes.Black, R4, SFont)
            End If

            R3 = New Rectangle(R3.Left, R3.Top + R3.Height, R3.Width, R3.Height)
            gstr = "Phone"
            F = Replace_Print_Font(F, New Font(Fcus, 8, FontStyle.Regular))
            e.Graphics.DrawString(gstr, F, Brushes.Black, R3, SFont)

            If Dv_Job_Head.Count > 0 Then
                R4 = New Rectangle(R4.Left, R4.Top + R4.Height, R4.Width, R4.Height)
                gstr = Dv_Job_Head(0)("Cust_Mobile").ToString
                F = Replace_Print_Font(F, New Font(Fcus, 8, FontStyle.Bold))
                e.Graphics.DrawString(gstr, F, Brushes.Black, R4, SFont)
            End If

            Pg_H = R3.Top + R3.Height + 3

            'INVOICE
            RF = New Rectangle(RF.Left + RF.Width, RF.Top, RF.Width, RF.Height)
            P.DashStyle = Drawing2D.DashStyle.Solid
            P.Color = Color.Black
            e.Graphics.FillRectangle(P.Brush, RF)
            gstr = "Invoice Details"
            F = Replace_Print_Font(F, New Font(Fcus, 8, FontStyle.Regular))
            e.Graphics.DrawString(gstr, F, Brushes.White, RF, SFont_R)

            ' R1 moves to the right half at the same top as the customer rows. Invoice rows there
            ' split 60% for labels and 40% for values, both right-aligned.
            R1 = New Rectangle(R1.Left + R1.Width, R1.Top, R1.Width, R1.Height)
            R3 = New Rectangle(R1.Left, R1.Top, R1.Width * 0.6, R1.Height)
            gstr = "Date"
            F = Replace_Print_Font(F, New Font(Fcus, 8, FontStyle.Regular))
            e.Graphics.DrawString(gstr, F, Brushes.Black, R3, SFont_R)

            R4 = New Rectangle(R3.Left + R3.Width, R3.Top, R1.Width * 0.4, R3.Height)
            gstr = Format(Dv_Job_Head(0)("Bill_Date"), "dd/MM/yyyy")
            F = Replace_Print_Font(F, New Font(Fcus, 8, FontStyle.Bold))
            e.Graphics.DrawString(gstr, F, Brushes.Black, R4, SFont_R)

            R3 = New Rectangle(R3.Left, R3.Top + R3.Height, R3.Width, R3.Height)
            gstr = "Number"
            F = Replace_Print_Font(F, New Font(Fcus, 8, FontStyle.Regular))
            e.Graphics.DrawString(gstr, F, Brushes.Black, R3, SFont_R)

            R4 = New Rectangle(R4.Left, R4.Top + R4.Height, R4.Width, R4.Height)
            gstr = Dv_Job_Head(0)("Bill_RefNo").ToString
            F = Replace_Print_Font(F, New Font(Fcus, 8, FontStyle.Bold))
            e.Graphics.DrawString(gstr, F, Brushes.Black, R4, SFont_R)

            R3 = New Rectangle(R3.Left, R3.Top + R3.Height, R3.Width, R3.Height)
            gstr = "Amount"
            F = Replace_Print_Font(F, New Font(Fcus, 8, FontStyle.Regular))
            e.Graphics.DrawString(gstr, F, Brushes.Black, R3, SFont_R)

            R4 = New Rectangle(R4.Left, R4.Top + R4.Height, R4.Width, R4.Height)
            ' Val parses the stored value to a number, so a non-numeric or empty value formats as
            ' zero.
            gstr = Format(Val(Dv_Job_Head(0)("Bill_Net_Amount").ToString), Format_AmtWithPaise)
            F = Replace_Print_Font(F, New Font(Fcus, 8, FontStyle.Bold))
            e.Graphics.DrawString(gstr, F, Brushes.Black, R4, SFont_R)

            ' Advancing twice leaves one blank row between Amount and JobCard Date.
            R3 = New Rectangle(R3.Left, R3.Top + R3.Height, R3.Width, R3.Height)
            R3 = New Rectangle(R3.Left, R3.Top + R3.Height, R3.Width, R3.Height)
            gstr = "JobCard Date"
            F = Replace_Print_Font(F, New Font(Fcus, 8, FontStyle.Regular))
            e.Graphics.DrawString(gstr, F, Brushes.Black, R3, SFont_R)

            ' R4 is resynchronised to R3.Top because R4 did not take the extra blank-row step.
            R4 = New Rectangle(R4.Left, R3.Top, R4.Width, R4.Height)
            gstr = Format(Dv_Job_Head(0)("JobCard_Date"), "dd/MM/yyyy")
            F = Replace_Print_Font(F, New Font(Fcus, 8, FontStyle.Bold))
            e.Graphics.DrawString(gstr, F, Brushes.Black, R4, SFont_R)

            R3 = New Rectangle(R3.Left, R3.Top + R3.Height, R3.Width, R3.Height)
            gstr = "JobCard #"
            F = Replace_Print_Font(F, New Font(Fcus, 8, FontStyle.Regular))
            e.Graphics.DrawString(gstr, F, Brushes.Black, R3, SFont_R)

            R4 = New Rectangle(R4.Left, R4.Top + R4.Height, R4.Width, R4.Height)
            gstr = Dv_Job_Head(0)("JobCard_Ref_No").ToString()
            F = Replace_Print_Font(F, New Font(Fcus, 8, FontStyle.Bold))
            e.Graphics.DrawString(gstr, F, Brushes.Black, R4, SFont_R)

            ' The table starts below the JobCard # row. That row is six rows below the band, while
            ' the customer block has only two rows, so the invoice column sets this height.
            Pg_H = R3.Top + R3.Height + 3
            e.Graphics.DrawLine(Pens.Gray, Cs, Pg_H, Pg_W, Pg_H)

            ' Column widths are 5%, 60%, 10%, 10% and 15% of Pg_W, which sum to the full width.
            ' The same split is repeated for every data row.
            R2 = New Rectangle(Cs, Pg_H + 2, Pg_W * 0.05, RowH)
            R3 = New Rectangle(R2.Left + R2.Width, R2.Top, Pg_W * 0.6, RowH)
            R4 = New Rectangle(R3.Left + R3.Width, R3.Top, Pg_W * 0.1, RowH)
            R5 = New Rectangle(R4.Left + R4.Width, R4.Top, Pg_W * 0.1, RowH)
            R10 = New Rectangle(R5.Left + R5.Width, R5.Top, Pg_W * 0.15, RowH)
            F = Replace_Print_Font(F, New Font(Fcus, 8, FontStyle.Bold))
            e.Graphics.DrawString("Sno", F, Brushes.Black, R2, SFont)
            e.Graphics.DrawString("Spares Detail", F, Brushes.Black, R3, SFont)
            e.Graphics.DrawString("Qty", F, Brushes.Black, R4, SFont_R)
            e.Graphics.DrawString("Rate", F, Brushes.Black, R5, SFont_R)
            e.Graphics.DrawString("Amount", F, Brushes.Black, R10, SFont_R)

            Dim Sno As Integer
            Dim Tmp_Qty_Decimal_Points, Tmp_Qty_Decimal_Points_Bill As Integer
            Dim I As Integer
            Dim ln_rate, ln_Amount, ln_Qty As Double
            Dim Ln_Item_Name As String

            Pg_H = Pg_H + RowH + 2
            e.Graphics.DrawLine(Pens.Gray, Cs, Pg_H, Pg_W, Pg_H)

            ' Sno and the start row come from the More_Page_ fields, which persist between
            ' PrintPage calls. That lets a continuation page carry on numbering where the previous
            ' page stopped.
            Sno = More_Page_Sno

            Dim ToldAmount_D, tmpdouble As Double
            Dim Bill_Srv_Amount, Bill_Spare_Amount As Double
            Dim Bill_Labour_Amount, Bill_SrvCharge_Amount As Double
            Dim Bill_Dis_Amount, Bill_Net_Amount, Bill_SrvCharge_Perc As Double
            Dim Bill_Adv_Amount As Double

            ' Each amount is read through Val on the text form, so a null or blank column gives 0
            ' instead of failing.
            Bill_Srv_Amount = Val(Dv_Job_Head(0)("Bill_Srv_Amount").ToString() & "")
            Bill_Spare_Amount = Val(Dv_Job_Head(0)("Bill_Spare_Amount").ToString() & "")
            Bill_Labour_Amount = Val(Dv_Job_Head(0)("Bill_Labour_Amount").ToString() & "")
            Bill_SrvCharge_Perc = Val(Dv_Job_Head(0)("Bill_SrvCharge_Perc").ToString() & "")
            Bill_SrvCharge_Amount = Val(Dv_Job_Head(0)("Bill_SrvCharge_Amount").ToString() & "")
            Bill_Dis_Amount = Val(Dv_Job_Head(0)("Bill_Dis_Amount").ToString() & "")
            Bill_Net_Amount = Val(Dv_Job_Head(0)("Bill_Net_Amount").ToString() & "")
            Bill_Adv_Amount = Val(Dv_Job_Head(0)("JobCard_Adv_amt").ToString() & "")

            F = Replace_Print_Font(F, New Font(Fcus, 8, FontStyle.Regular))

            RowH = 15

            For I = More_Page_CurRow To Dv_Job_Spares.Count - 1
                Ln_Item_Name = Trim(Dv_Job_Spares(I)("Item_Name").ToString & "").ToUpper
                ln_Qty = Val(Dv_Job_Spares(I)("Spares_Qty").ToString & "")
                ln_rate = Val(Dv_Job_Spares(I)("Spares_Rate").ToString & "")
                ln_Amount = Val(Dv_Job_Spares(I)("Spares_Amount").ToString & "")
                Tmp_Qty_Decimal_Points = Val(Dv_Job_Spares(I)("Item_Decimal").ToString & "")

                Sno = Sno + 1
                ' The quantity format follows the item's decimal count. For example, 0 gives "#0"
                ' and 3 gives "#0.000", so 2.5 prints as "2.500".
                gstr = Format(ln_Qty, IIf(Tmp_Qty_Decimal_Points = 0, "#0", "#0." & New String("0", Tmp_Qty_Decimal_Points)))
                If Tmp_Qty_Decimal_Points > Tmp_Qty_Decimal_Points_Bill Then Tmp_Qty_Decimal_Points_Bill = Tmp_Qty_Decimal_Points
                ' The next row is placed from the previous row's R3. Each row is 2 below Pg_H and
                ' 15 tall, plus a 2 gap, so rows step 19 units apart. The first row starts from
                ' the header's R3.
                Pg_H = R3.Top + R3.Height + 2

                ' The last 18 rows of H are reserved for the footer. With H = 1100 and RowH = 15,
                ' a row starting at 830 or lower down triggers a page break.
                If Pg_H >= H - (RowH * 18) Then
                    e.Graphics.DrawLine(Pens.Gray, Cs, H - (RowH * 17), Pg_W, H - (RowH * 17))
                    Pg_H = H - (RowH * 2)
                    RF = New Rectangle(Cs, Pg_H, Pg_W, RowH)
                    gstr = "Continue ..."
                    e.Graphics.DrawString(gstr, F, Brushes.Black, RF, SFont_R)
                    e.HasMorePages = True
                    ' Saves the index of the row that was not drawn, so the next page starts with
                    ' it.
                    More_Page_CurRow = I
                    ' Sno was already incremented for the row that did not fit, so one is taken
                    ' back to keep the numbering continuous.
                    More_Page_Sno = Sno - 1
                    ' Leaving here skips the totals and messages. A page that breaks carries only
                    ' the closing line and "Continue ...", drawn at H - 30.
                    Exit Sub
                End If

                R2 = New Rectangle(Cs, Pg_H + 2, Pg_W * 0.05, RowH)
                R3 = New Rectangle(R2.Left + R2.Width, R2.Top, Pg_W * 0.6, RowH)
                R4 = New Rectangle(R3.Left + R3.Width, R3.Top, Pg_W * 0.1, RowH)
                R5 = New Rectangle(R4.Left + R4.Width, R4.Top, Pg_W * 0.1, RowH)
                R10 = New Rectangle(R5.Left + R5.Width, R5.Top, Pg_W * 0.15, RowH)
                e.Graphics.DrawString(Sno, F, Brushes.Black, R2, SFont)
                e.Graphics.DrawString(Ln_Item_Name, F, Brushes.Black, R3, SFont)
                e.Graphics.DrawString(Format(ln_rate, Format_AmtWithPaise), F, Brushes.Black, R5, SFont_R)
                e.Graphics.DrawString(gstr, F, Brushes.Black, R4, SFont_R)
                e.Graphics.DrawString(Format(ln_Amount, Format_AmtWithPaise), F, Brushes.Black, R10, SFont_R)
            Next
            More_Page_CurRow = I
            If I >= Dv_Job_Spares.Count - 1 Then
                More_Page_CurRow = 0
                e.HasMorePages = False
            End If

            ' The totals are anchored to the page bottom, not to the last spare row. Seven rows
            ' run from H - 240 down to H - 135, ending exactly where the message block begins.
            e.Graphics.DrawLine(Pens.Gray, Cs, H - (RowH * 16), Pg_W, H - (RowH * 16))
            ' Totals use the right 30% of the width, split evenly between the label and the value.
            R1 = New Rectangle(Pg_W * 0.7, H - (RowH * 16), Pg_W * 0.3, RowH)
            R3 = New Rectangle(R1.Left, R1.Top, R1.Width * 0.5, RowH)
            R4 = New Rectangle(R3.Left + R3.Width, R3.Top, R1.Width * 0.5, RowH)
            e.Graphics.DrawString("Service Amt :", F, Brushes.Black, R3, SFont_R)
            ' Each value is drawn in bold, and the font is switched back to regular for the next
            ' label.
            F = Replace_Print_Font(F, New Font(Fcus, 8, FontStyle.Bold))
            e.Graphics.DrawString(Format(Bill_Srv_Amount, Format_AmtWithPaise), F, Brushes.Black, R4, SFont_R)
            F = Replace_Print_Font(F, New Font(Fcus, 8, FontStyle.Regular))

            R1 = New Rectangle(Pg_W * 0.7, R1.Top + R1.Height, Pg_W * 0.3, RowH)
            R3 = New Rectangle(R1.Left, R1.Top, R1.Width * 0.5, RowH)
            R4 = New Rectangle(R3.Left + R3.Width, R3.Top, R1.Width * 0.5, RowH)
            e.Graphics.DrawString("Labour Amt :", F, Brushes.Black, R3, SFont_R)
            F = Replace_Print_Font(F, New Font(Fcus, 8, FontStyle.Bold))
            e.Graphics.DrawString(Format(Bill_Labour_Amount, Format_AmtWithPaise), F, Brushes.Black, R4, SFont_R)
            F = Replace_Print_Font(F, New Font(Fcus, 8, FontStyle.Regular))

            R1 = New Rectangle(Pg_W * 0.7, R1.Top + R1.Height, Pg_W * 0.3, RowH)
            R3 = New Rectangle(R1.Left, R1.Top, R1.Width * 0.5, RowH)
            R4 = New Rectangle(R3.Left + R3.Width, R3.Top, R1.Width * 0.5, RowH)
            e.Graphics.DrawString("Spares Amt :", F, Brushes.Black, R3, SFont_R)
            F = Replace_Print_Font(F, New Font(Fcus, 8, FontStyle.Bold))
            e.Graphics.DrawString(Format(Bill_Spare_Amount, Format_AmtWithPaise), F, Brushes.Black, R4, SFont_R)
            F = Replace_Print_Font(F, New Font(Fcus, 8, FontStyle.Regular))

            R1 = New Rectangle(Pg_W * 0.7, R1.Top + R1.Height, Pg_W * 0.3, RowH)
            R3 = New Rectangle(R1.Left, R1.Top, R1.Width * 0.5, RowH)
            R4 = New Rectangle(R3.Left + R3.Width, R3.Top, R1.Width * 0.5, RowH)
            ' The rate is shown with two decimals, so 18 prints as "Srv.Tax (18.00%) :".
            e.Graphics.DrawString("Srv.Tax (" & Format(Bill_SrvCharge_Perc, "#0.00") & "%) :", F, Brushes.Black, R3, SFont_R)
            F = Replace_Print_Font(F, New Font(Fcus, 8, FontStyle.Bold))
            e.Graphics.DrawString(Format(Bill_SrvCharge_Amount, Format_AmtWithPaise), F, Brushes.Black, R4, SFont_R)
            F = Replace_Print_Font(F, New Font(Fcus, 8, FontStyle.Regular))

            R1 = New Rectangle(Pg_W * 0.7, R1.Top + R1.Height, Pg_W * 0.3, RowH)
            R3 = New Rectangle(R1.Left, R1.Top, R1.Width * 0.5, RowH)
            R4 = New Rectangle(R3.Left + R3.Width, R3.Top, R1.Width * 0.5, RowH)
            e.Graphics.DrawString("(-) Dis Amt :", F, Brushes.Black, R3, SFont_R)
            F = Replace_Print_Font(F, New Font(Fcus, 8, FontStyle.Bold))
            e.Graphics.DrawString(Format(Bill_Dis_Amount, Format_AmtWithPaise), F, Brushes.Black, R4, SFont_R)
            F = Replace_Print_Font(F, New Font(Fcus, 8, FontStyle.Regular))

            R1 = New Rectangle(Pg_W * 0.7, R1.Top + R1.Height, Pg_W * 0.3, RowH)
            R3 = New Rectangle(R1.Left, R1.Top, R1.Width * 0.5, RowH)
            R4 = New Rectangle(R3.Left + R3.Width, R3.Top, R1.Width * 0.5, RowH)
            e.Graphics.DrawString("(-) Advance Amt :", F, Brushes.Black, R3, SFont_R)
            F = Replace_Print_Font(F, New Font(Fcus, 8, FontStyle.Bold))
            e.Graphics.DrawString(Format(Bill_Adv_Amount, Format_AmtWithPaise), F, Brushes.Black, R4, SFont_R)
            F = Replace_Print_Font(F, New Font(Fcus, 8, FontStyle.Regular))

            Dim Rs As String
            Dim cls = New Cls_Amount_2_Words

            ' The amount in words sits in the left 70%, starting at the Advance row and two rows
            ' tall, so it runs alongside the Advance and Net rows.
            R5 = New Rectangle(Cs, R1.Top, Pg_W * 0.7, RowH * 2)
            e.Graphics.DrawString(cls.ConvertNumberToWords(Bill_Net_Amount, False), F, Brushes.Black, R5, SFont)

            R1 = New Rectangle(Pg_W * 0.7, R1.Top + R1.Height, Pg_W * 0.3, RowH)
            R3 = New Rectangle(R1.Left, R1.Top, R1.Width * 0.5, RowH)
            R4 = New Rectangle(R3.Left + R3.Width, R3.Top, R1.Width * 0.5, RowH)
            e.Graphics.DrawString("Net Amount :", F, Brushes.Black, R3, SFont_R)
            ' The net amount alone is printed at 10 points to stand out.
            F = Replace_Print_Font(F, New Font(Fcus, 10, FontStyle.Bold))
            e.Graphics.DrawString(Format(Bill_Net_Amount, Format_AmtWithPaise), F, Brushes.Black, R4, SFont_R)
            F = Replace_Print_Font(F, New Font(Fcus, 8, FontStyle.Regular))


            ' Eight message lines start at H - 135 and step 15 each, so Message_8 sits at H - 30.
            Pg_H = H - (RowH * 9)
            e.Graphics.DrawLine(Pens.Gray, Cs, Pg_H, Pg_W, Pg_H)
            RF = New Rectangle(Cs, Pg_H, Pg_W, RowH)

            gstr = JobCard_Print_Ini.Message_1
            e.Graphics.DrawString(gstr, F, Brushes.Black, RF, SFont)
            Pg_H = Pg_H + RowH
            RF = New Rectangle(Cs, Pg_H, Pg_W, RowH)

            gstr = JobCard_Print_Ini.Message_2
            e.Graphics.DrawString(gstr, F, Brushes.Black, RF, SFont)
            Pg_H = Pg_H + RowH
            RF = New Rectangle(Cs, Pg_H, Pg_W, RowH)

            gstr = JobCard_Print_Ini.Message_3
            e.Graphics.DrawString(gstr, F, Brushes.Black, RF, SFont)
            Pg_H = Pg_H + RowH
            RF = New Rectangle(Cs, Pg_H, Pg_W, RowH)

            gstr = JobCard_Print_Ini.Message_4
            e.Graphics.DrawString(gstr, F, Brushes.Black, RF, SFont)
            Pg_H = Pg_H + RowH
            RF = New Rectangle(Cs, Pg_H, Pg_W, RowH)

            gstr = JobCard_Print_Ini.Message_5
            e.Graphics.DrawString(gstr, F, Brushes.Black, RF, SFont)
            Pg_H = Pg_H + RowH
            RF = New Rectangle(Cs, Pg_H, Pg_W, RowH)

            gstr = JobCard_Print_Ini.Message_6
            e.Graphics.DrawString(gstr, F, Brushes.Black, RF, SFont)
            Pg_H = Pg_H + RowH
            RF = New Rectangle(Cs, Pg_H, Pg_W, RowH)

            gstr = JobCard_Print_Ini.Message_7
            e.Graphics.DrawString(gstr, F, Brushes.Black, RF, SFont)
            Pg_H = Pg_H + RowH
            RF = New Rectangle(Cs, Pg_H, Pg_W, RowH)

            gstr = JobCard_Print_Ini.Message_8
            e.Graphics.DrawString(gstr, F, Brushes.Black, RF, SFont)

            ' The signature caption shares Message_8's rectangle and is right-aligned, so both
            ' appear on the last line.
            gstr = "Authorised Signatory"
            e.Graphics.DrawString(gstr, F, Brushes.Black, RF, SFont_R)

            ' The loop runs Bottom_Skip + 1 times, so a value of 2 adds 45 units. A negative value
            ' adds nothing.
            For J As Integer = 0 To JobCard_Print_Ini.Bottom_Skip
                Pg_H = Pg_H + RowH
            Next
            ' PC_Height records the height used on this page: the last line plus the skipped rows
            ' plus one more row.
            e.Graphics.DrawString("", F, Brushes.Black, Cs, Pg_H) : PC_Height = Pg_H + RowH

        Catch Ex As Exception
            ' Errors are reported through ShowErrorMsg and not rethrown, so the print job carries
            ' on with whatever was drawn before the failure.
            ShowErrorMsg("Printing", "Print_PrintPage_JobCard_WinPrint_Job_01", Ex, "", MsgBoxStyle.Critical)
        Finally
            ' F can still be Nothing if the failure happened before the first font was created.
            ' The pen and all three StringFormat objects were created unconditionally, so they are
            ' always released.
            If F IsNot Nothing Then F.Dispose()
            P.Dispose()
            SFont.Dispose()
            SFont_L.Dispose()
            SFont_R.Dispose()

        End Try
    End Sub


End Class
