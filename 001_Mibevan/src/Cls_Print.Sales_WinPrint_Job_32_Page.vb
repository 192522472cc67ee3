' Renders one page of a sales estimate for the PrintDocument PrintPage event: a company header,
' customer and invoice panels, an item table, payment and totals blocks, and footer messages.
' Positions and fonts come from Sales_Print_Ini and the company properties. Bill data comes from
' the shared views Dv_Head, Dv_Dtl, Dv_Cust and Dv_Paym, and names and rates are looked up in
' Dv_Batch, Dv_Variant, Dv_Uom, Dv_Item and Dv_Tender. When item rows reach the footer area, the
' page ends with "Continue ...", sets HasMorePages and stores the resume row and serial in
' More_Page_CurRow and More_Page_Sno, so the next call reprints the header and carries on from
' there. Totals and footer are drawn only on the page where the rows run out, which also resets
' More_Page_CurRow to 0 and records the final height in PC_Height.
Partial Public Class Cls_Print

    Private Sub Print_PrintPage_Sales_WinPrint_Job_32(sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim Str As String = ""
        Dim Str1 As String = ""
        Dim Str2 As String = ""
        Dim Str3 As String = ""
        Dim Str4 As String = ""
        Dim Str5 As String = ""

        Dim I As Integer = 0
        Dim J As Integer = 0
        Dim X As Integer = 0

        Dim Temp_Sno As Integer
        Dim Temp_Disp_Name As String = ""
        Dim Temp_ItemCode As Long
        Dim Temp_Item_Name As String
        Dim Temp_Item_Disp_Name As String
        Dim Temp_Qty As Double
        Dim Temp_Selling_Rate As Double
        Dim Temp_MRP As Double
        Dim Temp_Disp_Rate As Double
        Dim Temp_Item_Decimal As Integer
        Dim Max_Item_Decimal As Integer = 0
        Dim Temp_Disp_Batch_Name As String
        Dim Temp_Variant_Name As String
        Dim Temp_Basic_Amt As Double
        Dim Temp_Net_Amt As Double
        Dim Temp_Item_Disc_Perc As Double
        Dim Temp_Item_Disc_Amt As Double
        Dim Temp_Exch_Disc_Amt As Double
        Dim Temp_Extra_Disc_Amt As Double
        Dim Temp_Vat_Perc As Double
        Dim Temp_Vat_Amt As Double

        Dim Page_Width As Integer = e.MarginBounds.Width
        Dim Left_Margin As Integer = 0
        Dim Top_Margin As Integer = 0

        ' Every vertical step in this routine is a multiple of this 15 unit height, including the
        ' bottom-anchored totals and footer positions, so changing it moves the whole lower half
        ' of the page.
        Dim Line_Height As Integer = 15
        Dim Formatstr As String = ""


        Dim sf As New System.Drawing.StringFormat
        Dim sf1 As New System.Drawing.StringFormat
        Dim sf2 As New System.Drawing.StringFormat
        Dim R1 As New Rectangle
        Dim myPen As Pen = New Pen(Drawing.Color.Gray, 1)

        Dim R1comp, R2comp, R3comp, R4comp As New Rectangle
        Dim R1reg, R2reg, R3reg, R4reg As New Rectangle
        Dim R1ln, R2ln, R3ln, R4ln As New Rectangle
        Dim Prn_Font_Name As String = "Verdana"
        Dim M_Font As Font



        ' Scales the paper height used for every bottom-anchored position. A cut-sheet print
        ' treats only half the paper as the page, so the page-break test, the totals band and the
        ' footer all move up by half.
        Dim F_size As Double = 1
        If Prop_Print_A4Cut_Sheet = True Then
            F_size = 0.5
        End If

        ' The three formats give left (sf), right (sf1) and centred (sf2) text, all vertically
        ' centred in their rectangle, and the rest of the routine picks one of them per cell.
        sf.Alignment = StringAlignment.Near
        sf.LineAlignment = StringAlignment.Center
        sf1.Alignment = StringAlignment.Far
        sf1.LineAlignment = StringAlignment.Center
        sf2.Alignment = StringAlignment.Center
        sf2.LineAlignment = StringAlignment.Center


        Try
            Fill_Printpage_White(sender, e)
            ' The optional logo is drawn first so the text drawn afterwards lands on top of it. A
            ' zero width stretches it from Image_Left to the right edge, and a zero height falls
            ' back to 50.
            If Sales_Print_Ini.Image <> String.Empty Then
                Dim tmpImage As Image = Image.FromFile(Sales_Print_Ini.Image)
                R1 = New Rectangle(Sales_Print_Ini.Image_Left, Sales_Print_Ini.Image_Top, IIf(Sales_Print_Ini.Image_Width <> 0, Sales_Print_Ini.Image_Width, Page_Width - Sales_Print_Ini.Image_Left), IIf(Sales_Print_Ini.Image_Height <> 0, Sales_Print_Ini.Image_Height, 50))
                e.Graphics.DrawImage(tmpImage, R1)
                tmpImage.Dispose()
            End If


            'CompName
            Str = ""
            Str = Prop_CompName

            ' A top of -999 acts as a switch that hides the company name: the text is blanked
            ' while the rectangle and font are still built.
            If Sales_Print_Ini.CompName_Top = -999 Then Str = ""
            M_Font = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompName_Font_Bold = 0 Then M_Font = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Regular)
            ' A zero width is replaced by the space from the left offset to the right edge and
            ' written back into Sales_Print_Ini, so later pages reuse the computed width. For
            ' example, Page_Width 700 with left 100 gives 600.
            If Sales_Print_Ini.CompName_Width = 0 Then Sales_Print_Ini.CompName_Width = Page_Width - Sales_Print_Ini.CompName_Left
            R1 = New Rectangle(Sales_Print_Ini.CompName_Left, Sales_Print_Ini.CompName_Top, Sales_Print_Ini.CompName_Width, Sales_Print_Ini.CompName_Height)
            ' Only the first character of the align setting matters, in either case: L gives left,
            ' R gives right, and anything else, including an empty setting, centres the text.
            If Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Str, M_Font, System.Drawing.Brushes.Black, R1, sf)
            ElseIf Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Str, M_Font, System.Drawing.Brushes.Black, R1, sf1)
            Else
                e.Graphics.DrawString(Str, M_Font, System.Drawing.Brushes.Black, R1, sf2)
            End If


            'CompAddr1
            M_Font = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr1_Font_Bold = 0 Then M_Font = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular)
            Str = Prop_CompAddr
            If Sales_Print_Ini.CompAddr1_Width = 0 Then Sales_Print_Ini.CompAddr1_Width = Page_Width - Sales_Print_Ini.CompAddr1_Left
            R1 = New Rectangle(Sales_Print_Ini.CompAddr1_Left, Sales_Print_Ini.CompAddr1_Top, Sales_Print_Ini.CompAddr1_Width, Sales_Print_Ini.CompAddr1_Height)
            If Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Str, M_Font, System.Drawing.Brushes.Black, R1, sf)
            ElseIf Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Str, M_Font, System.Drawing.Brushes.Black, R1, sf1)
            Else
                e.Graphics.DrawString(Str, M_Font, System.Drawing.Brushes.Black, R1, sf2)
            End If

            'CompAddrr2
            M_Font = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr2_Font_Bold = 0 Then M_Font = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular)
            ' The second address line joins place, city and pin with single spaces after trimming
            ' each part, so an empty part leaves an extra space rather than a gap marker.
            Str = Prop_CompPlace.Trim + " " + Prop_CompCity.Trim + " " + Prop_CompPin.Trim
            If Sales_Print_Ini.CompAddr2_Width = 0 Then Sales_Print_Ini.CompAddr2_Width = Page_Width - Sales_Print_Ini.CompAddr2_Left
            R1 = New Rectangle(Sales_Print_Ini.CompAddr2_Left, Sales_Print_Ini.CompAddr2_Top, Sales_Print_Ini.CompAddr2_Width, Sales_Print_Ini.CompAddr2_Height)
            If Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Str, M_Font, System.Drawing.Brushes.Black, R1, sf)
            ElseIf Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Str, M_Font, System.Drawing.Brushes.Black, R1, sf1)
            Else
                e.Graphics.DrawString(Str, M_Font, System.Drawing.Brushes.Black, R1, sf2)
            End If

            Left_Margin = 0
            ' The lines below are positioned relative to the second address block's top rather
            ' than fixed offsets. Moving that block in the settings therefore moves the phone
            ' line, the title and both panels with it.
            Top_Margin = R1.Y
            M_Font = New Font(Prn_Font_Name, 8, FontStyle.Regular)
            Str = ""
            If Prop_CompTin.Trim = "" Then Str = ""
            If Prop_Print_Vat_Details = False Then Str = ""

            Top_Margin = Top_Margin + Line_Height
            R1 = New Rectangle(Left_Margin, Top_Margin, Page_Width, Line_Height)
            e.Graphics.DrawString(Str, M_Font, System.Drawing.Brushes.Black, R1, sf)
            ' The phone text is drawn right-aligned into the same rectangle as the left-aligned
            ' line above, so both share one row.
            Str = "Ph " + Prop_CompPhone.Trim
            If Prop_CompPhone.Trim = "" Then Str = ""
            e.Graphics.DrawString(Str, M_Font, System.Drawing.Brushes.Black, R1, sf1)

            Top_Margin = Top_Margin + Line_Height
            Str = "ESTIMATE"
            R1 = New Rectangle(Left_Margin, Top_Margin, Page_Width, Line_Height)
            ' The document title is fixed as ESTIMATE, bold 10pt Verdana, centred across the full
            ' width.
            e.Graphics.DrawString(Str, New Font("Verdana", 10, FontStyle.Bold), System.Drawing.Brushes.Black, R1, sf2)


            ' Two line steps leave a blank row under the title before the separator line that
            ' opens the customer and invoice panels.
            Top_Margin = Top_Margin + Line_Height
            Top_Margin = Top_Margin + Line_Height
            e.Graphics.DrawLine(Pens.Gray, Left_Margin, Top_Margin, Page_Width, Top_Margin)
            ' The customer panel occupies the left half of the page. Its heading band is filled
            ' black with the pen's brush and labelled in white text.
            R1 = New Rectangle(Left_Margin, Top_Margin, Page_Width * 0.5, Line_Height)

            myPen.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid
            myPen.Color = Drawing.Color.Black
            e.Graphics.FillRectangle(myPen.Brush, R1)
            Str = "Customer Details"
            e.Graphics.DrawString(Str, M_Font, System.Drawing.Brushes.White, R1, sf)
            Top_Margin = Top_Margin + Line_Height + 3
            ' R1comp is the first row of the customer panel. Labels (R1ln) take 20% of the
            ' half-page and values (R1reg) the other 80%, so with Page_Width 700 that is 70 and
            ' 280.
            R1comp = New Rectangle(Left_Margin, Top_Margin, Page_Width * 0.5, Line_Height)


            R1ln = New Rectangle(R1comp.Left, R1comp.Top, R1comp.Width * 0.2, R1comp.Height)
            Str = "Name"
            M_Font = New Font(Prn_Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Str, M_Font, System.Drawing.Brushes.Black, R1ln, sf)

            ' Labels print even when no customer row exists, but the value cells and R1reg are
            ' only advanced when there is one. R1ln and R1reg therefore move down in step only for
            ' a real customer.
            If Dv_Cust.Count > 0 Then
                R1reg = New Rectangle(R1ln.Left + R1ln.Width, R1ln.Top, R1comp.Width * 0.8, R1ln.Height)
                Str = Dv_Cust.Item(0).Item("Cust_Name").ToString
                M_Font = New Font(Prn_Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Str, M_Font, System.Drawing.Brushes.Black, R1reg, sf)
            End If


            R1ln = New Rectangle(R1ln.Left, R1ln.Top + R1ln.Height, R1ln.Width, R1ln.Height)
            Str = "Address"
            M_Font = New Font(Prn_Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Str, M_Font, System.Drawing.Brushes.Black, R1ln, sf)

            If Dv_Cust.Count > 0 Then
                R1reg = New Rectangle(R1reg.Left, R1reg.Top + R1reg.Height, R1reg.Width, R1reg.Height)
                Str = Dv_Cust.Item(0).Item("Cust_Address_1").ToString
                M_Font = New Font(Prn_Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Str, M_Font, System.Drawing.Brushes.Black, R1reg, sf)
            End If


            If Dv_Cust.Count > 0 Then
                If Dv_Cust.Item(0).Item("Cust_Address_2").ToString <> String.Empty Then
                    R1ln = New Rectangle(R1ln.Left, R1ln.Top + R1ln.Height, R1ln.Width, R1ln.Height)
                    Str = ""
                    M_Font = New Font(Prn_Font_Name, 8, FontStyle.Regular)
                    e.Graphics.DrawString(Str, M_Font, System.Drawing.Brushes.Black, R1ln, sf)
                    R1reg = New Rectangle(R1reg.Left, R1reg.Top + R1reg.Height, R1reg.Width, R1reg.Height)
                    Str = Dv_Cust.Item(0).Item("Cust_Address_2").ToString
                    M_Font = New Font(Prn_Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Str, M_Font, System.Drawing.Brushes.Black, R1reg, sf)
                End If

                If Dv_Cust.Item(0).Item("Cust_Address_3").ToString <> String.Empty Then
                    R1ln = New Rectangle(R1ln.Left, R1ln.Top + R1ln.Height, R1ln.Width, R1ln.Height)
                    Str = ""
                    M_Font = New Font(Prn_Font_Name, 8, FontStyle.Regular)
                    e.Graphics.DrawString(Str, M_Font, System.Drawing.Brushes.Black, R1ln, sf)
                    R1reg = New Rectangle(R1reg.Left, R1reg.Top + R1reg.Height, R1reg.Width, R1reg.Height)
                    Str = Dv_Cust.Item(0).Item("Cust_Address_3").ToString
                    M_Font = New Font(Prn_Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Str, M_Font, System.Drawing.Brushes.Black, R1reg, sf)
                End If
            End If

            R1ln = New Rectangle(R1ln.Left, R1ln.Top + R1ln.Height, R1ln.Width, R1ln.Height)
            Str = "Place"
            M_Font = New Font(Prn_Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Str, M_Font, System.Drawing.Brushes.Black, R1ln, sf)
            If Dv_Cust.Count > 0 Then
                R1reg = New Rectangle(R1reg.Left, R1reg.Top + R1reg.Height, R1reg.Width, R1reg.Height)
                Str = Dv_Cust.Item(0).Item("Cust_Place").ToString
                M_Font = New Font(Prn_Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Str, M_Font, System.Drawing.Brushes.Black, R1reg, sf)
            End If

            R1ln = New Rectangle(R1ln.Left, R1ln.Top + R1ln.Height, R1ln.Width, R1ln.Height)
            Str = "City"
            M_Font = New Font(Prn_Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Str, M_Font, System.Drawing.Brushes.Black, R1ln, sf)
            If Dv_Cust.Count > 0 Then
                R1reg = New Rectangle(R1reg.Left, R1reg.Top + R1reg.Height, R1reg.Width, R1reg.Height)
                Str = Dv_Cust.Item(0).Item("Cust_City").ToString
                ' The pin code is appended to the city after a comma only when the pin code is
                ' present.
                If Dv_Cust.Item(0).Item("Cust_PinCode").ToString <> String.Empty Then
                    Str = Str + ", " + Dv_Cust.Item(0).Item("Cust_PinCode").ToString
                End If
                M_Font = New Font(Prn_Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Str, M_Font, System.Drawing.Brushes.Black, R1reg, sf)
            End If

            R1ln = New Rectangle(R1ln.Left, R1ln.Top + R1ln.Height, R1ln.Width, R1ln.Height)
            Str = "Phone"
            M_Font = New Font(Prn_Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Str, M_Font, System.Drawing.Brushes.Black, R1ln, sf)
            If Dv_Cust.Count > 0 Then
                R1reg = New Rectangle(R1reg.Left, R1reg.Top + R1reg.Height, R1reg.Width, R1reg.Height)
                Str = Dv_Cust.Item(0).Item("Cust_Mobile").ToString
                M_Font = New Font(Prn_Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Str, M_Font, System.Drawing.Brushes.Black, R1reg, sf)
            End If

            If Dv_Cust.Count > 0 Then
                If Dv_Cust.Item(0).Item("Cust_Gst_Number").ToString <> String.Empty Then
                    R1ln = New Rectangle(R1ln.Left, R1ln.Top + R1ln.Height, R1ln.Width, R1ln.Height)
                    Str = ""
                    M_Font = New Font(Prn_Font_Name, 8, FontStyle.Regular)
                    e.Graphics.DrawString(Str, M_Font, System.Drawing.Brushes.Black, R1ln, sf)
                    R1reg = New Rectangle(R1reg.Left, R1reg.Top + R1reg.Height, R1reg.Width, R1reg.Height)
                    Str = ""
                    M_Font = New Font(Prn_Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString(Str, M_Font, System.Drawing.Brushes.Black, R1reg, sf)
                End If
            End If

            ' The panel bottom is taken from the customer column alone. It always has at least
            ' five rows (Name, Address, Place, City, Phone) while the invoice column has three, so
            ' the left column is the taller one.
            Top_Margin = R1ln.Top + R1ln.Height + 3
            ' The heading band is shifted right by its own width to become the invoice panel
            ' heading over the right half.
            R1 = New Rectangle(R1.Left + R1.Width, R1.Top, R1.Width, R1.Height)

            myPen.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid
            myPen.Color = Drawing.Color.Black
            e.Graphics.FillRectangle(myPen.Brush, R1)
            Str = "Invoice Details"
            M_Font = New Font(Prn_Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Str, M_Font, System.Drawing.Brushes.White, R1, sf1)

            ' The invoice rows start level with the first customer row. The right-aligned label
            ' takes 60% of the half-page and the value the remaining 40%.
            R1comp = New Rectangle(R1comp.Left + R1comp.Width, R1comp.Top, R1comp.Width, R1comp.Height)
            R1ln = New Rectangle(R1comp.Left, R1comp.Top, R1comp.Width * 0.6, R1comp.Height)
            Str = "Date"
            M_Font = New Font(Prn_Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Str, M_Font, System.Drawing.Brushes.Black, R1ln, sf1)
            R1reg = New Rectangle(R1ln.Left + R1ln.Width, R1ln.Top, R1comp.Width * 0.4, R1ln.Height)
            ' Row 0 of Dv_Head is read without a count check, so a bill with no header row throws
            ' here and ends the page through the catch block.
            Str = Format(Dv_Head.Item(0).Item("Bill_Date"), "dd/MM/yyyy")
            M_Font = New Font(Prn_Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Str, M_Font, System.Drawing.Brushes.Black, R1reg, sf1)


            R1ln = New Rectangle(R1ln.Left, R1ln.Top + R1ln.Height, R1ln.Width, R1ln.Height)
            Str = "Number"
            M_Font = New Font(Prn_Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Str, M_Font, System.Drawing.Brushes.Black, R1ln, sf1)
            R1reg = New Rectangle(R1reg.Left, R1reg.Top + R1reg.Height, R1reg.Width, R1reg.Height)
            Str = Dv_Head.Item(0).Item("Bill_Ref_No").ToString
            M_Font = New Font(Prn_Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Str, M_Font, System.Drawing.Brushes.Black, R1reg, sf1)

            R1ln = New Rectangle(R1ln.Left, R1ln.Top + R1ln.Height, R1ln.Width, R1ln.Height)
            Str = "Amount"
            M_Font = New Font(Prn_Font_Name, 8, FontStyle.Regular)
            e.Graphics.DrawString(Str, M_Font, System.Drawing.Brushes.Black, R1ln, sf1)
            R1reg = New Rectangle(R1reg.Left, R1reg.Top + R1reg.Height, R1reg.Width, R1reg.Height)
            ' Val turns the stored text into a number, with blank or non-numeric text giving 0,
            ' before it is formatted as an amount with paise.
            Str = Format(Val(Dv_Head.Item(0).Item("Bill_Net_Amt").ToString), Format_AmtWithPaise)
            M_Font = New Font(Prn_Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Str, M_Font, System.Drawing.Brushes.Black, R1reg, sf1)

            e.Graphics.DrawLine(Pens.Gray, Left_Margin, Top_Margin, Page_Width, Top_Margin)
            ' Table column widths are 5%, 41%, 10%, 12%, 12% and 20% of the page width, which adds
            ' up to the full width. With Page_Width 700 that is 35, 287, 70, 84, 84 and 140. The
            ' same rectangles are rebuilt for every item row below.
            R1comp = New Rectangle(Left_Margin, Top_Margin + 2, Page_Width * 0.05, Line_Height)
            R2comp = New Rectangle(R1comp.Left + R1comp.Width, R1comp.Top, Page_Width * 0.41, Line_Height)
            R3comp = New Rectangle(R2comp.Left + R2comp.Width, R2comp.Top, Page_Width * 0.1, Line_Height)
            R4comp = New Rectangle(R3comp.Left + R3comp.Width, R3comp.Top, Page_Width * 0.12, Line_Height)
            R4reg = New Rectangle(R4comp.Left + R4comp.Width, R4comp.Top, Page_Width * 0.12, Line_Height)
            R1reg = New Rectangle(R4reg.Left + R4reg.Width, R4reg.Top, Page_Width * 0.2, Line_Height)


            M_Font = New Font(Prn_Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString("Sno", M_Font, System.Drawing.Brushes.Black, R1comp, sf)
            e.Graphics.DrawString("Description", M_Font, System.Drawing.Brushes.Black, R2comp, sf)
            e.Graphics.DrawString("Qty", M_Font, System.Drawing.Brushes.Black, R3comp, sf1)
            e.Graphics.DrawString("Rate", M_Font, System.Drawing.Brushes.Black, R4comp, sf1)
            ' The MRP heading appears only when the config value equals 1, but its column is
            ' always reserved, so the Amount column does not move.
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then
                e.Graphics.DrawString("MRP", M_Font, System.Drawing.Brushes.Black, R4reg, sf1)
            End If

            e.Graphics.DrawString("Amount", M_Font, System.Drawing.Brushes.Black, R1reg, sf1)

            ' The separator under the heading sits 17 below the previous line. The loop then
            ' positions each row from R1reg, the heading's Amount cell, rather than from this
            ' line.
            Top_Margin = Top_Margin + (Line_Height + 2)
            e.Graphics.DrawLine(Pens.Gray, Left_Margin, Top_Margin, Page_Width, Top_Margin)


            ' Open Table Part
            Temp_Sno = More_Page_Sno

            'Header Level
            Dim S_Bill_Basic_Amt As Double = Val(Dv_Head.Item(0).Item("Bill_Basic_Amt").ToString & "")
            Dim S_Bill_Net_Amt As Double = Val(Dv_Head.Item(0).Item("Bill_Net_Amt").ToString & "")
            Dim S_Bill_Vat_Amt_Bill As Double = Val(Dv_Head.Item(0).Item("Bill_Vat_Amt").ToString & "")
            Dim S_Bill_Item_Disc_Amt As Double = Val(Dv_Head.Item(0).Item("Bill_Item_Disc_Amt").ToString & "")
            Dim S_Bill_Disc_Perc As Double = Val(Dv_Head.Item(0).Item("Bill_Cash_Disc1_Perc").ToString & "")
            Dim S_Bill_Disc_Amt As Double = Val(Dv_Head.Item(0).Item("Bill_Cash_Disc1_Amt").ToString & "")
            Dim S_Bill_Extra_Disc As Double = Val(Dv_Head.Item(0).Item("Bill_Item_Disc2_Amt").ToString & "")
            Dim S_Bill_Extra_Disc_Perc As Double = Val(Dv_Head.Item(0).Item("Bill_Cash_Disc2_Perc").ToString & "")
            Dim S_Bill_Extra_Disc_Amt As Double = Val(Dv_Head.Item(0).Item("Bill_Cash_Disc2_Amt").ToString & "")
            Dim S_Bill_Exch_Disc As Double = Val(Dv_Head.Item(0).Item("Bill_Exchange_amt").ToString & "")
            Dim S_Bill_Srv_Chrg_Amt As Double = Val(Dv_Head.Item(0).Item("Bill_Paym_SrvChrg_Amt").ToString & "")
            Dim S_Bill_TCS As Double = Val(Dv_Head.Item(0).Item("Bill_TCS_Amt").ToString & "")
            Dim S_Bill_Packing As Double = Val(Dv_Head.Item(0).Item("Bill_Packing_Amt").ToString & "")
            Dim S_Bill_Freight As Double = Val(Dv_Head.Item(0).Item("Bill_Freight_Amt").ToString & "")
            Dim S_Bill_Round_Off As Double = Val(Dv_Head.Item(0).Item("Bill_Round_Off_Amt").ToString & "")
            Dim S_Bill_Redeem As Double = Val(Dv_Head.Item(0).Item("Bill_Redeem_Dis_amt").ToString & "")
            Dim S_Bill_Cash_Recd As Double = Val(Dv_Head.Item(0).Item("Bill_Paym_Cash_Tender").ToString & "")
            Dim S_Bill_Cash_Rtn As Double = Val(Dv_Head.Item(0).Item("Bill_Paym_Cash_Return").ToString & "")
            Dim S_Bill_Total_Qty As Double = Val(Dv_Head.Item(0).Item("Bill_Total_Qty").ToString & "")


            M_Font = New Font(Prn_Font_Name, 8, FontStyle.Regular)
            Line_Height = 15

            ' The loop resumes at the row saved by the previous page break. The page-break code
            ' and the block after the loop set it to 0 for a fresh job.
            For I = More_Page_CurRow To Dv_Dtl.Count - 1
                ' Voided rows are skipped before numbering and before the page-break check, so
                ' they take no serial number and no space.
                If Val(Dv_Dtl.Item(I).Item("Bill_Void_Qty").ToString & "") <> 0 Then Continue For

                Temp_ItemCode = Val(Dv_Dtl.Item(I).Item("Bill_Item_Code").ToString & "")
                Temp_Qty = Val(Dv_Dtl.Item(I).Item("Bill_Qty").ToString & "")
                Temp_Selling_Rate = Val(Dv_Dtl.Item(I).Item("Bill_Selling").ToString & "")
                Temp_Basic_Amt = Val(Dv_Dtl.Item(I).Item("Bill_Basic_Amt").ToString & "")
                Temp_Net_Amt = Val(Dv_Dtl.Item(I).Item("Bill_Net_Amt").ToString & "")
                Temp_Item_Disc_Perc = Val(Dv_Dtl.Item(I).Item("Bill_Item_Disc_Perc").ToString & "")
                Temp_Item_Disc_Amt = Val(Dv_Dtl.Item(I).Item("Bill_Item_Disc_Amt").ToString & "")
                Temp_Extra_Disc_Amt = Val(Dv_Dtl.Item(I).Item("Bill_Item_Disc2_Amt").ToString & "")
                Temp_Exch_Disc_Amt = Val(Dv_Dtl.Item(I).Item("Bill_Exchange_amt").ToString & "")

                Temp_Vat_Perc = Val(Dv_Dtl.Item(I).Item("Bill_Vat_Perc").ToString & "")
                Temp_Vat_Amt = Val(Dv_Dtl.Item(I).Item("Bill_Vat_Amt").ToString & "")

                ' J first holds the batch row index. The batch's MRP replaces the detail MRP when
                ' the batch is found, and J is then reused for the variant found through that
                ' batch's variant code.
                J = Dv_Batch.Find(Val(Dv_Dtl.Item(I).Item("Bill_Batch_Code").ToString & ""))
                Temp_MRP = Val(Dv_Dtl.Item(I).Item("Bill_MRP").ToString & "")
                If J >= 0 Then Temp_MRP = Val(Dv_Batch.Item(J).Item("Batch_Mrp") & "")
                If J >= 0 Then J = Dv_Variant.Find(Val(Dv_Batch.Item(J).Item("Batch_Variant_Code").ToString & ""))

                ' When the line was sold in a converted unit, quantity is divided and rate
                ' multiplied by Bill_Conv_Qty. For example, quantity 24, Conv_Qty 12 and rate 5
                ' print as 2 at 60, followed by the first three characters of uom_id. The amount
                ' column is not changed.
                X = Val(Dv_Dtl.Item(I).Item("Bill_Conv_Code").ToString & "")
                Temp_Item_Disp_Name = ""
                If X > 0 Then
                    X = Dv_Uom.Find(X)
                    If X >= 0 Then
                        Temp_Item_Disp_Name = Mid(Trim(Dv_Uom.Item(X).Item("uom_id").ToString & ""), 1, 3)
                        Temp_Qty = Temp_Qty / Val(Dv_Dtl.Item(I).Item("Bill_Conv_Qty").ToString & "")
                        Temp_Selling_Rate = Temp_Selling_Rate * Val(Dv_Dtl.Item(I).Item("Bill_Conv_Qty").ToString & "")
                    End If
                End If

                Temp_Variant_Name = ""
                ' If the batch was not found, J still holds -1 from the batch lookup, so no
                ' variant name is used.
                If J >= 0 Then Temp_Variant_Name = Dv_Variant.Item(J).Item("Var_ID") & ""

                J = Dv_Item.Find(Temp_ItemCode)
                ' The detail's own item name is the fallback. It is replaced by the item master's
                ' name and decimal places when the item code is found, and uppercased either way.
                Temp_Item_Name = Trim(Dv_Dtl.Item(I).Item("Bill_Item_Name").ToString & "").ToUpper
                Temp_Item_Decimal = 0
                If J >= 0 Then
                    Temp_Item_Name = Trim(Dv_Item.Item(J).Item("item_name").ToString & "").ToUpper
                    Temp_Item_Decimal = Val(Dv_Item.Item(J).Item("item_decimal").ToString & "")
                End If

                If Temp_Variant_Name <> "" Then Temp_Item_Name = Temp_Variant_Name + " " + Temp_Item_Name

                ' The serial is incremented before the page-break test, which is why the break
                ' code saves Temp_Sno - 1 for the next page.
                Temp_Sno = Temp_Sno + 1

                ' The item's decimal count sets the quantity format. For example, 3 gives
                ' "#0.000", so 2.5 prints as 2.500, and 0 gives "#0", so quantities print as whole
                ' numbers.
                Formatstr = IIf(Temp_Item_Decimal = 0, "#0", "#0" + "." + New String("0"c, Temp_Item_Decimal))
                Temp_Disp_Name = Format(Temp_Qty, Formatstr)

                If Temp_Item_Decimal > Max_Item_Decimal Then Max_Item_Decimal = Temp_Item_Decimal

                ' Each row is placed from the bottom of the previous row's Amount cell plus 2, and
                ' the row rectangles add another 2, so rows are 19 apart. If the heading cells
                ' start at T, the first row starts at T+19 and the second at T+38.
                Top_Margin = R1reg.Top + R1reg.Height + 2

                ' A row may only start above the paper height times F_size minus 13 line heights.
                ' For a height of 1100 that is 905, just above the totals band at 920.
                If Top_Margin >= CType(sender, System.Drawing.Printing.PrintDocument).DefaultPageSettings.PaperSize.Height * F_size - Line_Height * 13 Then
                    ' On overflow the closing line is drawn where the totals band would start, and
                    ' "Continue ..." is right-aligned two lines above the paper bottom. The
                    ' current row and the serial before it are saved, and the method returns
                    ' before any totals, so they print only on the last page.
                    e.Graphics.DrawLine(Pens.Gray, Left_Margin, CInt(CType(sender, System.Drawing.Printing.PrintDocument).DefaultPageSettings.PaperSize.Height * F_size) - Line_Height * 12, Page_Width, CInt(CType(sender, System.Drawing.Printing.PrintDocument).DefaultPageSettings.PaperSize.Height * F_size) - Line_Height * 12)
                    Top_Margin = CType(sender, System.Drawing.Printing.PrintDocument).DefaultPageSettings.PaperSize.Height * F_size - Line_Height * 2
                    R1 = New Rectangle(Left_Margin, Top_Margin, Page_Width, Line_Height)
                    Str = "Continue ..."
                    e.Graphics.DrawString(Str, M_Font, System.Drawing.Brushes.Black, R1, sf1)
                    e.HasMorePages = True
                    More_Page_CurRow = I
                    More_Page_Sno = Temp_Sno - 1
                    Exit Sub
                End If


                R1comp = New Rectangle(Left_Margin, Top_Margin + 2, Page_Width * 0.05, Line_Height)
                R2comp = New Rectangle(R1comp.Left + R1comp.Width, R1comp.Top, Page_Width * 0.41, Line_Height)
                R3comp = New Rectangle(R2comp.Left + R2comp.Width, R2comp.Top, Page_Width * 0.1, Line_Height)
                R4comp = New Rectangle(R3comp.Left + R3comp.Width, R3comp.Top, Page_Width * 0.12, Line_Height)
                R4reg = New Rectangle(R4comp.Left + R4comp.Width, R4comp.Top, Page_Width * 0.12, Line_Height)
                R1reg = New Rectangle(R4reg.Left + R4reg.Width, R4reg.Top, Page_Width * 0.2, Line_Height)

                e.Graphics.DrawString(Temp_Sno, M_Font, System.Drawing.Brushes.Black, R1comp, sf)
                e.Graphics.DrawString(Temp_Item_Name, M_Font, System.Drawing.Brushes.Black, R2comp, sf)
                If Temp_Item_Disp_Name <> "" Then Temp_Disp_Name = Temp_Disp_Name + " " + Temp_Item_Disp_Name
                e.Graphics.DrawString(Temp_Disp_Name, M_Font, System.Drawing.Brushes.Black, R3comp, sf1)
                e.Graphics.DrawString(Format(Temp_Selling_Rate, Format_AmtWithPaise), M_Font, System.Drawing.Brushes.Black, R4comp, sf1)
                If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then
                    e.Graphics.DrawString(Format(Temp_MRP, Format_AmtWithPaise), M_Font, System.Drawing.Brushes.Black, R4reg, sf1)
                End If
                e.Graphics.DrawString(Format(Temp_Basic_Amt, Format_AmtWithPaise), M_Font, System.Drawing.Brushes.Black, R1reg, sf1)


            Next


            More_Page_CurRow = I
            If I >= Dv_Dtl.Count - 1 Then
                More_Page_CurRow = 0
                e.HasMorePages = False
            End If

            ' Close Table Part

            'Total 

            e.Graphics.DrawLine(Pens.Gray, Left_Margin, CInt(CType(sender, System.Drawing.Printing.PrintDocument).DefaultPageSettings.PaperSize.Height * F_size) - Line_Height * 12, Page_Width, CInt(CType(sender, System.Drawing.Printing.PrintDocument).DefaultPageSettings.PaperSize.Height * F_size) - Line_Height * 12)
            R1comp = New Rectangle(Left_Margin, CInt(CType(sender, System.Drawing.Printing.PrintDocument).DefaultPageSettings.PaperSize.Height * F_size) - Line_Height * 12, Page_Width * 0.7, Line_Height)


            Top_Margin = R1comp.Top
            ' Tender rows use the left 70% of the page under the table line. A right-aligned
            ' label, at most 13 characters of the tender description, takes a quarter of that
            ' space, and the amount is padded on the left to 10 characters by RSet.
            If Sales_Print_Ini.Print_Tender_Dtl = True Then
                For I = 0 To Dv_Paym.Count - 1
                    ' A payment whose tender code is not found in Dv_Tender still prints its
                    ' amount, with a blank label.
                    J = Dv_Tender.Find(Dv_Paym.Item(I).Item("Bill_Paym_TenderCode").ToString)
                    R1ln = New Rectangle(R1comp.Left, Top_Margin, R1comp.Width * 0.25, Line_Height)
                    Str = ""
                    If J >= 0 Then Str = Mid(Dv_Tender.Item(J).Item("Description").ToString, 1, 13) + " :"
                    e.Graphics.DrawString(Str, M_Font, System.Drawing.Brushes.Black, R1ln, sf1)

                    R1reg = New Rectangle(R1ln.Left + R1ln.Width, R1ln.Top, R1comp.Width * 0.45, Line_Height)
                    Str = RSet(Format(Val(Dv_Paym.Item(I).Item("Bill_Paym_Amount").ToString), Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(Str, M_Font, System.Drawing.Brushes.Black, R1reg, sf)
                    Top_Margin = R1ln.Top + R1ln.Height
                Next

                ' Tender and Balance rows are added only when the bill recorded a cash return.
                ' They show the cash tendered and the cash returned.
                If Val(S_Bill_Cash_Rtn) <> 0 Then
                    R1comp = New Rectangle(Left_Margin, Top_Margin, Page_Width * 0.7, Line_Height)
                    R1ln = New Rectangle(R1comp.Left, Top_Margin, R1comp.Width * 0.25, Line_Height)
                    Str = "Tender :"
                    e.Graphics.DrawString(Str, M_Font, System.Drawing.Brushes.Black, R1ln, sf1)

                    R1reg = New Rectangle(R1ln.Left + R1ln.Width, R1ln.Top, R1comp.Width * 0.45, Line_Height)
                    Str = RSet(Format(S_Bill_Cash_Recd, Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(Str, M_Font, System.Drawing.Brushes.Black, R1reg, sf)
                    Top_Margin = Top_Margin + Line_Height

                    R1comp = New Rectangle(Left_Margin, Top_Margin, Page_Width * 0.7, Line_Height)
                    R1ln = New Rectangle(R1comp.Left, Top_Margin, R1comp.Width * 0.25, Line_Height)
                    Str = "Balance :"
                    e.Graphics.DrawString(Str, M_Font, System.Drawing.Brushes.Black, R1ln, sf1)

                    R1reg = New Rectangle(R1ln.Left + R1ln.Width, R1ln.Top, R1comp.Width * 0.45, Line_Height)
                    Str = RSet(Format(S_Bill_Cash_Rtn, Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(Str, M_Font, System.Drawing.Brushes.Black, R1reg, sf)
                    Top_Margin = R1ln.Top + R1ln.Height
                End If

            End If

            ' The totals panel takes the right 30% of the page, split into equal label and value
            ' halves. Its first row, Total, is the header basic amount, matching the per-row
            ' amounts printed above.
            R1comp = New Rectangle(Page_Width * 0.7, CInt(CType(sender, System.Drawing.Printing.PrintDocument).DefaultPageSettings.PaperSize.Height * F_size) - Line_Height * 12, Page_Width * 0.3, Line_Height)
            R1ln = New Rectangle(R1comp.Left, R1comp.Top, R1comp.Width * 0.5, Line_Height)
            R1reg = New Rectangle(R1ln.Left + R1ln.Width, R1ln.Top, R1comp.Width * 0.5, Line_Height)
            e.Graphics.DrawString("Total :", M_Font, System.Drawing.Brushes.Black, R1ln, sf1)
            M_Font = New Font(Prn_Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Format(S_Bill_Basic_Amt, Format_AmtWithPaise), M_Font, System.Drawing.Brushes.Black, R1reg, sf1)

            M_Font = New Font(Prn_Font_Name, 8, FontStyle.Regular)
            ' X counts the optional deduction and tax rows actually printed. It later decides how
            ' far down the footer starts.
            X = 0

            ' Each optional row prints only when its header amount is non-zero and moves R1comp
            ' down one line, so the panel has no gaps. Bill_Item_Disc_Amt is labelled as item
            ' discount and Bill_Item_Disc2_Amt as I.Off.
            If Val(S_Bill_Item_Disc_Amt) <> 0 Then
                X = X + 1
                R1comp = New Rectangle(Page_Width * 0.7, R1comp.Top + R1comp.Height, Page_Width * 0.3, Line_Height)
                R1ln = New Rectangle(R1comp.Left, R1comp.Top, R1comp.Width * 0.5, Line_Height)
                R1reg = New Rectangle(R1ln.Left + R1ln.Width, R1ln.Top, R1comp.Width * 0.5, Line_Height)
                e.Graphics.DrawString("(-) Item Dis :", M_Font, System.Drawing.Brushes.Black, R1ln, sf1)
                M_Font = New Font(Prn_Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(S_Bill_Item_Disc_Amt, Format_AmtWithPaise), M_Font, System.Drawing.Brushes.Black, R1reg, sf1)
                M_Font = New Font(Prn_Font_Name, 8, FontStyle.Regular)
            End If

            If Val(S_Bill_Extra_Disc) <> 0 Then
                X = X + 1
                R1comp = New Rectangle(Page_Width * 0.7, R1comp.Top + R1comp.Height, Page_Width * 0.3, Line_Height)
                R1ln = New Rectangle(R1comp.Left, R1comp.Top, R1comp.Width * 0.5, Line_Height)
                R1reg = New Rectangle(R1ln.Left + R1ln.Width, R1ln.Top, R1comp.Width * 0.5, Line_Height)
                e.Graphics.DrawString("I.Off :", M_Font, System.Drawing.Brushes.Black, R1ln, sf1)
                M_Font = New Font(Prn_Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(S_Bill_Extra_Disc, Format_AmtWithPaise), M_Font, System.Drawing.Brushes.Black, R1reg, sf1)
                M_Font = New Font(Prn_Font_Name, 8, FontStyle.Regular)
            End If

            ' The first and second cash discounts are printed as C.Dis and O.Dis. Only their
            ' amounts are printed, and the percentages read earlier are not used.
            If Val(S_Bill_Disc_Amt) <> 0 Then
                X = X + 1
                R1comp = New Rectangle(Page_Width * 0.7, R1comp.Top + R1comp.Height, Page_Width * 0.3, Line_Height)
                R1ln = New Rectangle(R1comp.Left, R1comp.Top, R1comp.Width * 0.5, Line_Height)
                R1reg = New Rectangle(R1ln.Left + R1ln.Width, R1ln.Top, R1comp.Width * 0.5, Line_Height)
                e.Graphics.DrawString("C.Dis :", M_Font, System.Drawing.Brushes.Black, R1ln, sf1)
                M_Font = New Font(Prn_Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(S_Bill_Disc_Amt, Format_AmtWithPaise), M_Font, System.Drawing.Brushes.Black, R1reg, sf1)
                M_Font = New Font(Prn_Font_Name, 8, FontStyle.Regular)
            End If

            If Val(S_Bill_Extra_Disc_Amt) <> 0 Then
                X = X + 1
                R1comp = New Rectangle(Page_Width * 0.7, R1comp.Top + R1comp.Height, Page_Width * 0.3, Line_Height)
                R1ln = New Rectangle(R1comp.Left, R1comp.Top, R1comp.Width * 0.5, Line_Height)
                R1reg = New Rectangle(R1ln.Left + R1ln.Width, R1ln.Top, R1comp.Width * 0.5, Line_Height)
                e.Graphics.DrawString("O.Dis :", M_Font, System.Drawing.Brushes.Black, R1ln, sf1)
                M_Font = New Font(Prn_Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(S_Bill_Extra_Disc_Amt, Format_AmtWithPaise), M_Font, System.Drawing.Brushes.Black, R1reg, sf1)
                M_Font = New Font(Prn_Font_Name, 8, FontStyle.Regular)
            End If

            If Val(S_Bill_Exch_Disc) <> 0 Then
                X = X + 1
                R1comp = New Rectangle(Page_Width * 0.7, R1comp.Top + R1comp.Height, Page_Width * 0.3, Line_Height)
                R1ln = New Rectangle(R1comp.Left, R1comp.Top, R1comp.Width * 0.5, Line_Height)
                R1reg = New Rectangle(R1ln.Left + R1ln.Width, R1ln.Top, R1comp.Width * 0.5, Line_Height)
                e.Graphics.DrawString("Excng :", M_Font, System.Drawing.Brushes.Black, R1ln, sf1)
                M_Font = New Font(Prn_Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(S_Bill_Exch_Disc, Format_AmtWithPaise), M_Font, System.Drawing.Brushes.Black, R1reg, sf1)
                M_Font = New Font(Prn_Font_Name, 8, FontStyle.Regular)
            End If

            If Val(S_Bill_Redeem) <> 0 Then
                X = X + 1
                R1comp = New Rectangle(Page_Width * 0.7, R1comp.Top + R1comp.Height, Page_Width * 0.3, Line_Height)
                R1ln = New Rectangle(R1comp.Left, R1comp.Top, R1comp.Width * 0.5, Line_Height)
                R1reg = New Rectangle(R1ln.Left + R1ln.Width, R1ln.Top, R1comp.Width * 0.5, Line_Height)
                e.Graphics.DrawString("L.Dis :", M_Font, System.Drawing.Brushes.Black, R1ln, sf1)
                M_Font = New Font(Prn_Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(S_Bill_Redeem, Format_AmtWithPaise), M_Font, System.Drawing.Brushes.Black, R1reg, sf1)
                M_Font = New Font(Prn_Font_Name, 8, FontStyle.Regular)
            End If

            ' The Bill_Vat_Amt total is printed under the label Gst.
            If Val(S_Bill_Vat_Amt_Bill) <> 0 Then
                X = X + 1
                R1comp = New Rectangle(Page_Width * 0.7, R1comp.Top + R1comp.Height, Page_Width * 0.3, Line_Height)
                R1ln = New Rectangle(R1comp.Left, R1comp.Top, R1comp.Width * 0.5, Line_Height)
                R1reg = New Rectangle(R1ln.Left + R1ln.Width, R1ln.Top, R1comp.Width * 0.5, Line_Height)
                e.Graphics.DrawString("Gst :", M_Font, System.Drawing.Brushes.Black, R1ln, sf1)
                M_Font = New Font(Prn_Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Format(S_Bill_Vat_Amt_Bill, Format_AmtWithPaise), M_Font, System.Drawing.Brushes.Black, R1reg, sf1)
                M_Font = New Font(Prn_Font_Name, 8, FontStyle.Regular)
            End If

            ' Round-off is always printed, even when zero, so it is the row after the last
            ' optional one.
            R1comp = New Rectangle(Page_Width * 0.7, R1comp.Top + R1comp.Height, Page_Width * 0.3, Line_Height)
            R1ln = New Rectangle(R1comp.Left, R1comp.Top, R1comp.Width * 0.5, Line_Height)
            R1reg = New Rectangle(R1ln.Left + R1ln.Width, R1ln.Top, R1comp.Width * 0.5, Line_Height)
            e.Graphics.DrawString("R.Off :", M_Font, System.Drawing.Brushes.Black, R1ln, sf1)
            M_Font = New Font(Prn_Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Format(S_Bill_Round_Off, Format_AmtWithPaise), M_Font, System.Drawing.Brushes.Black, R1reg, sf1)
            M_Font = New Font(Prn_Font_Name, 8, FontStyle.Regular)

            Dim n As New Cls_Amount_2_Words
            ' The amount in words is drawn two lines tall on the left, starting level with the
            ' round-off row, so it spans the round-off and net amount rows.
            R2comp = New Rectangle(Left_Margin, R1comp.Top, Page_Width * 0.7, Line_Height * 2)
            ' With the tax summary setting on, the words move down to just below the last tender
            ' row when that row ends lower than the round-off row, so the two blocks cannot
            ' overlap.
            If Prop_Print_Tax_Summary = 1 Then
                If Top_Margin < R1comp.Top Then Top_Margin = R1comp.Top
                R2comp = New Rectangle(Left_Margin, Top_Margin, Page_Width * 0.7, Line_Height * 2)
            End If

            e.Graphics.DrawString(n.ConvertNumberToWords(S_Bill_Net_Amt, False), M_Font, System.Drawing.Brushes.Black, R2comp, sf)

            ' The net amount is the last totals row and uses a larger bold font. The band then
            ' ends three rows after the X optional rows.
            R1comp = New Rectangle(Page_Width * 0.7, R1comp.Top + R1comp.Height, Page_Width * 0.3, Line_Height)
            R1ln = New Rectangle(R1comp.Left, R1comp.Top, R1comp.Width * 0.5, Line_Height)
            R1reg = New Rectangle(R1ln.Left + R1ln.Width, R1ln.Top, R1comp.Width * 0.5, Line_Height)
            e.Graphics.DrawString("NetAmt:", M_Font, System.Drawing.Brushes.Black, R1ln, sf1)
            M_Font = New Font(Prn_Font_Name, 10, FontStyle.Bold)
            e.Graphics.DrawString(Format(S_Bill_Net_Amt, Format_AmtWithPaise), M_Font, System.Drawing.Brushes.Black, R1reg, sf1)

            M_Font = New Font(Prn_Font_Name, 8, FontStyle.Regular)

            ' The footer starts at the paper bottom minus (9 - X) line heights, which is exactly
            ' below the net amount row. The band runs Total, X optional rows, round-off and net
            ' amount, 12 lines in all from its start when X is 0. For example, height 1100 with X
            ' = 2 gives 995.
            If Prop_Print_Tax_Summary = 0 Then
                Top_Margin = CType(sender, System.Drawing.Printing.PrintDocument).DefaultPageSettings.PaperSize.Height * F_size - Line_Height * (9 - X)
            Else
                Top_Margin = Top_Margin + Line_Height * 2
                ' With the tax summary on, the footer starts two lines below the tender block, but
                ' never higher than just below the totals panel.
                If Top_Margin < CType(sender, System.Drawing.Printing.PrintDocument).DefaultPageSettings.PaperSize.Height * F_size - Line_Height * (9 - X) Then Top_Margin = CType(sender, System.Drawing.Printing.PrintDocument).DefaultPageSettings.PaperSize.Height * F_size - Line_Height * (9 - X)
            End If

            e.Graphics.DrawLine(Pens.Gray, Left_Margin, Top_Margin, Page_Width, Top_Margin)

            R1reg = New Rectangle(Left_Margin, Top_Margin, Page_Width, Line_Height)
            ' Three configurable message lines follow the separator. The signatory caption is
            ' right-aligned on the third line.
            Str = Sales_Print_Ini.Message_1
            e.Graphics.DrawString(Str, M_Font, System.Drawing.Brushes.Black, R1reg, sf)
            Top_Margin = Top_Margin + Line_Height

            R1reg = New Rectangle(Left_Margin, Top_Margin, Page_Width, Line_Height)
            Str = Sales_Print_Ini.Message_2
            e.Graphics.DrawString(Str, M_Font, System.Drawing.Brushes.Black, R1reg, sf)
            Top_Margin = Top_Margin + Line_Height

            R1reg = New Rectangle(Left_Margin, Top_Margin, Page_Width, Line_Height)
            Str = Sales_Print_Ini.Message_3
            e.Graphics.DrawString(Str, M_Font, System.Drawing.Brushes.Black, R1reg, sf)

            Str = "Authorised Signatory"
            e.Graphics.DrawString(Str, M_Font, System.Drawing.Brushes.Black, R1reg, sf1)

            ' The loop runs Bottom_Skip + 1 times, so 0 still adds one blank line and a negative
            ' value adds none.
            For J = 0 To Sales_Print_Ini.Bottom_Skip
                Top_Margin = Top_Margin + Line_Height
            Next

            e.Graphics.DrawString("", M_Font, System.Drawing.Brushes.Black, Left_Margin, Top_Margin)
            ' PC_Height records the height the page reached, one line below the last skipped
            ' position.
            PC_Height = Top_Margin + Line_Height


        Catch ex As Exception
            ' Any error during drawing is reported with the routine's name. The page ends there
            ' with whatever has been drawn, and HasMorePages stays as it was.
            Call ShowErrorMsg("Printing", "Print_PrintPage_Sales_WinPrint_Job_32", ex, "", MsgBoxStyle.Critical)
        Finally
        End Try

    End Sub

End Class
