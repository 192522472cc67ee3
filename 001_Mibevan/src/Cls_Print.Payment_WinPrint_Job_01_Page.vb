' Paints one payment voucher onto a print page from the voucher's data views and layout settings,
' as a handler for a PrintPage event. Each band is placed with a running Y cursor: company header,
' title row, cashier row, distributor row, then a body that starts at one saved Y. The tender
' block sits on the right of the body and the invoice table on the left. The footer is anchored
' upward from PaperSize_Height, and PC_Height is set from the last line drawn. Stored amounts are
' negated before printing, and any failure is reported through ShowErrorMsg instead of being
' thrown to the caller.
Partial Public Class Cls_Print

    Private Sub Print_PrintPage_Payment_WinPrint_Job_01(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        Dim rCount As Integer
        Dim Str_PrintArea As String
        Dim Last_Line_Top, iRowIndex, PrintLine As Integer
        ' Every amount printed here is multiplied by this sign, so a stored -1500 prints as 1500,
        ' both in figures and in words.
        Dim Amt_Sign As Integer = -1
        Dim prtFont As Font = Nothing
        Dim I_ItemTran_Type As Long
        Dim Str_Bill, Str_Amt As String
        Dim Str_RefNo, Str_RefDate, Str_RefAmt As String
        ' The margin width is the full drawing width, but all X positions start at 0, so column
        ' fractions below are shares of this width measured from the left edge.
        Dim Print_Width As Integer = e.MarginBounds.Width
        Dim prtRect As Rectangle : prtRect = New Rectangle
        Dim prtPen As New Pen(Color.Gray, 1)
        Dim XFst As Integer = 0
        Dim YFst As Integer = 0
        ' Header lines use a 15-unit pitch; it changes to 20 before the title row and stays 20 for
        ' the rest of the page, footer included.
        Dim YInc As Integer = 15
        Dim PrtSF As New StringFormat
        Dim PrtSF_Right As New StringFormat
        Dim PrtSF_Center As New StringFormat
        Dim F_Name As String = "Times New Roman"

        ' All three formats centre text vertically in its cell, so each row's text sits midway in
        ' its YInc-high rectangle whatever the font size.
        PrtSF.Alignment = StringAlignment.Near
        PrtSF.LineAlignment = StringAlignment.Center
        PrtSF_Right.Alignment = StringAlignment.Far
        PrtSF_Right.LineAlignment = StringAlignment.Center
        PrtSF_Center.Alignment = StringAlignment.Center
        PrtSF_Center.LineAlignment = StringAlignment.Center

        Try
            ' The logo is optional; when no path is set, nothing is drawn and no space is reserved
            ' for it.
            If Payment_Print_Ini.Image <> String.Empty Then
                Dim printImage As Image = System.Drawing.Image.FromFile(Payment_Print_Ini.Image)
                ' A zero width in the settings stretches the logo from its left offset to the
                ' right edge, and a zero height falls back to 50.
                prtRect = New Rectangle(Payment_Print_Ini.Image_Left,
                                        Payment_Print_Ini.Image_Top,
                                        IIf(Payment_Print_Ini.Image_Width <> 0, Payment_Print_Ini.Image_Width, (Print_Width - Payment_Print_Ini.Image_Left)),
                                        IIf(Payment_Print_Ini.Image_Height <> 0, Payment_Print_Ini.Image_Height, 50))
                e.Graphics.DrawImage(printImage, prtRect)
                printImage.Dispose()
            End If

            'name

            Str_PrintArea = ""
            Str_PrintArea = Prop_CompName
            ' A top of -999 blanks the company name, but the empty string is still drawn, so the
            ' rest of the header keeps its positions.
            If Payment_Print_Ini.CompName_Top = -999 Then
                Str_PrintArea = ""
            End If
            ' Defaults are written back into Payment_Print_Ini, so a zero font size or width
            ' becomes 12 or the remaining width for this page and for later calls too.
            If Payment_Print_Ini.CompName_Font_Size = 0 Then Payment_Print_Ini.CompName_Font_Size = 12
            prtFont = Replace_Print_Font(prtFont, New Font(Payment_Print_Ini.CompName_Font_Name, Payment_Print_Ini.CompName_Font_Size, FontStyle.Bold))
            ' The bold font is built first and then replaced when the bold flag is 0, so any
            ' nonzero flag means bold.
            If Payment_Print_Ini.CompName_Font_Bold = 0 Then prtFont = Replace_Print_Font(prtFont, New Font(Payment_Print_Ini.CompName_Font_Name, Payment_Print_Ini.CompName_Font_Size, FontStyle.Regular))
            If Payment_Print_Ini.CompName_Width = 0 Then Payment_Print_Ini.CompName_Width = (Print_Width - Payment_Print_Ini.CompName_Left)
            prtRect = New Rectangle(Payment_Print_Ini.CompName_Left, Payment_Print_Ini.CompName_Top, Payment_Print_Ini.CompName_Width, Payment_Print_Ini.CompName_Height)
            ' Only the first letter of the alignment setting counts: L is left, R is right, and
            ' anything else, including an empty value, is centred.
            If Mid(Payment_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Str_PrintArea, prtFont, Brushes.Black, prtRect, PrtSF)
            ElseIf Mid(Payment_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Str_PrintArea, prtFont, Brushes.Black, prtRect, PrtSF_Right)
            Else
                e.Graphics.DrawString(Str_PrintArea, prtFont, Brushes.Black, prtRect, PrtSF_Center)
            End If

            'addr
            If Payment_Print_Ini.CompAddr1_Font_Size = 0 Then Payment_Print_Ini.CompAddr1_Font_Size = 12
            prtFont = Replace_Print_Font(prtFont, New Font(Payment_Print_Ini.CompAddr1_Font_Name, Payment_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold))
            If Payment_Print_Ini.CompAddr1_Font_Bold = 0 Then prtFont = Replace_Print_Font(prtFont, New Font(Payment_Print_Ini.CompAddr1_Font_Name, Payment_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular))

            ' Address, place, city and pin are joined with single spaces on one line; an empty
            ' part still leaves its separator space.
            Str_PrintArea = Prop_CompAddr & " " & Prop_CompPlace.Trim & " " & Prop_CompCity.Trim & " " & Prop_CompPin.Trim

            If Payment_Print_Ini.CompAddr1_Width = 0 Then Payment_Print_Ini.CompAddr1_Width = (Print_Width - Payment_Print_Ini.CompAddr1_Left)

            prtRect = New Rectangle(Payment_Print_Ini.CompAddr1_Left, Payment_Print_Ini.CompAddr1_Top, Payment_Print_Ini.CompAddr1_Width, Payment_Print_Ini.CompAddr1_Height)
            If Mid(Payment_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Str_PrintArea, prtFont, Brushes.Black, prtRect, PrtSF)
            ElseIf Mid(Payment_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Str_PrintArea, prtFont, Brushes.Black, prtRect, PrtSF_Right)
            Else
                e.Graphics.DrawString(Str_PrintArea, prtFont, Brushes.Black, prtRect, PrtSF_Center)
            End If

            XFst = 0
            ' The cursor starts at the address's top rather than its bottom, so the GSTin row
            ' lands one 15-unit step below where the address begins.
            YFst = prtRect.Y


            prtFont = Replace_Print_Font(prtFont, New Font(F_Name, 8, FontStyle.Regular))
            Str_PrintArea = "GSTin : " & Prop_CompTin.Trim
            YFst = YFst + YInc

            ' GSTin and phone share one full-width rectangle: GSTin is drawn left-aligned and
            ' phone right-aligned in the same cell.
            prtRect = New Rectangle(XFst, YFst, Print_Width, YInc)
            e.Graphics.DrawString(Str_PrintArea, prtFont, Brushes.Black, prtRect, PrtSF)

            Str_PrintArea = "Ph " & Prop_CompPhone.Trim
            e.Graphics.DrawString(Str_PrintArea, prtFont, Brushes.Black, prtRect, PrtSF_Right)


            YFst = YFst + YInc
            ' The divider sits one 15-unit step under the GSTin row; the next row then starts 20
            ' below the divider.
            e.Graphics.DrawLine(Pens.Gray, XFst, YFst, Print_Width, YFst)

            YInc = 20
            YFst = YFst + YInc

            prtFont = Replace_Print_Font(prtFont, New Font(F_Name, 10, FontStyle.Bold))
            Str_PrintArea = "No."

            prtFont = Replace_Print_Font(prtFont, New Font(F_Name, 10, FontStyle.Regular))
            ' Label cells are filled light grey and outlined in black, while value cells are only
            ' outlined in grey; every labelled field below repeats this pattern.
            prtRect = New Rectangle(XFst, YFst, CInt(Print_Width * 0.07), YInc)

            prtPen.Color = Color.LightGray
            e.Graphics.FillRectangle(prtPen.Brush, prtRect)
            prtPen.Color = Color.Black
            e.Graphics.DrawRectangle(prtPen, prtRect)
            e.Graphics.DrawString(Str_PrintArea, prtFont, Brushes.Black, prtRect, PrtSF)

            Str_Bill = Trim(Dv_Head(0).Item("Out_Ref_No").ToString) 'Voucher No
            Str_PrintArea = Str_Bill.Trim

            prtFont = Replace_Print_Font(prtFont, New Font(F_Name, 12, FontStyle.Bold))
            ' Each cell starts at the right edge of the previous one. With a width of 700, the No.
            ' label spans 0 to 49 and the voucher number spans 49 to 140.
            prtRect = New Rectangle(prtRect.Left + prtRect.Width, YFst, CInt(Print_Width * 0.13), YInc)
            prtPen.Color = Color.Gray
            e.Graphics.DrawRectangle(prtPen, prtRect)
            e.Graphics.DrawString(Str_PrintArea, prtFont, Brushes.Black, prtRect, PrtSF_Center)

            ' DataView.Find searches the view's sort key, so Dv_TranRefMast must be sorted on
            ' transaction type for the returned index to pick this voucher's description row.
            rCount = Dv_TranRefMast.Find(Val(Dv_Head(0).Item("Out_Tran_Type")))
            Str_PrintArea = Dv_TranRefMast(rCount).Item("Tran_Ref_Desc").ToString.ToUpper
            If Prop_Duplicate = True Then
                Str_PrintArea = Str_PrintArea & " (DUPLICATE)"
            End If

            ' The title cell is placed a 15 percent gap after the voucher number. With a width of
            ' 700 it spans 245 to 455, and the Date cell begins another 105 later at 560.
            prtRect = New Rectangle(CInt(prtRect.Left + prtRect.Width + (Print_Width * 0.15)), YFst, CInt(Print_Width * 0.3), YInc)
            prtPen.DashStyle = Drawing2D.DashStyle.Solid
            prtPen.Color = Color.Black
            ' The title is printed reversed: the cell is filled black with the pen's colour and
            ' the text is drawn in white, in the 12-point bold font still current from the voucher
            ' number.
            e.Graphics.FillRectangle(prtPen.Brush, prtRect)
            e.Graphics.DrawString(Str_PrintArea, prtFont, Brushes.White, prtRect, PrtSF_Center)


            Str_PrintArea = "Date"
            prtFont = Replace_Print_Font(prtFont, New Font(F_Name, 10, FontStyle.Regular))
            prtRect = New Rectangle(CInt(prtRect.Left + prtRect.Width + (Print_Width * 0.15)), YFst, CInt(Print_Width * 0.07), YInc)
            prtPen.Color = Color.LightGray
            e.Graphics.FillRectangle(prtPen.Brush, prtRect)
            prtPen.Color = Color.Black
            e.Graphics.DrawRectangle(prtPen, prtRect)
            e.Graphics.DrawString(Str_PrintArea, prtFont, Brushes.Black, prtRect, PrtSF)

            Str_Bill = Format(Dv_Head(0).Item("Out_Date"), "dd/MM/yyyy") 'Voucher date
            Str_PrintArea = Str_Bill

            prtFont = Replace_Print_Font(prtFont, New Font(F_Name, 10, FontStyle.Regular))
            ' The fractions on this row add up to exactly the full width, so the date value ends
            ' at the right edge. With 700, it spans 609 to 700.
            prtRect = New Rectangle(prtRect.Left + prtRect.Width, YFst, CInt(Print_Width * 0.13), YInc)
            prtPen.Color = Color.Gray
            e.Graphics.DrawRectangle(prtPen, prtRect)
            e.Graphics.DrawString(Str_PrintArea, prtFont, Brushes.Black, prtRect, PrtSF)

            ' The cashier row starts directly under the title row, with no gap.
            YFst = prtRect.Top + prtRect.Height

            Str_PrintArea = "Cashier"

            prtFont = Replace_Print_Font(prtFont, New Font(F_Name, 10, FontStyle.Regular))
            prtRect = New Rectangle(XFst, YFst, CInt(Print_Width * 0.07), YInc)
            prtPen.Color = Color.LightGray
            e.Graphics.FillRectangle(prtPen.Brush, prtRect)
            prtPen.Color = Color.Black
            e.Graphics.DrawRectangle(prtPen, prtRect)
            e.Graphics.DrawString(Str_PrintArea, prtFont, Brushes.Black, prtRect, PrtSF)

            Str_Bill = Trim(Dv_Head(0).Item("User_Id").ToString)
            Str_PrintArea = Str_Bill

            prtFont = Replace_Print_Font(prtFont, New Font(F_Name, 10, FontStyle.Regular))
            prtRect = New Rectangle(prtRect.Left + prtRect.Width, YFst, CInt(Print_Width * 0.13), YInc)
            prtPen.Color = Color.Gray
            e.Graphics.DrawRectangle(prtPen, prtRect)
            e.Graphics.DrawString(Str_PrintArea, prtFont, Brushes.Black, prtRect, PrtSF)

            Str_PrintArea = "Counter"
            prtFont = Replace_Print_Font(prtFont, New Font(F_Name, 10, FontStyle.Regular))
            ' A 60 percent gap pushes the Counter cells to the right edge. With 700, the label
            ' starts at 140 + 420 = 560, matching the Date column above.
            prtRect = New Rectangle(CInt(prtRect.Left + prtRect.Width + (Print_Width * 0.6)), YFst, CInt(Print_Width * 0.07), YInc)
            prtPen.Color = Color.LightGray
            e.Graphics.FillRectangle(prtPen.Brush, prtRect)
            prtPen.Color = Color.Black
            e.Graphics.DrawRectangle(prtPen, prtRect)
            e.Graphics.DrawString(Str_PrintArea, prtFont, Brushes.Black, prtRect, PrtSF)

            Str_Bill = Trim(Dv_Head(0).Item("Ctr_Code").ToString)
            Str_PrintArea = Str_Bill

            prtFont = Replace_Print_Font(prtFont, New Font(F_Name, 10, FontStyle.Regular))
            prtRect = New Rectangle(prtRect.Left + prtRect.Width, YFst, CInt(Print_Width * 0.13), YInc)
            prtPen.Color = Color.Gray
            e.Graphics.DrawRectangle(prtPen, prtRect)
            e.Graphics.DrawString(Str_PrintArea, prtFont, Brushes.Black, prtRect, PrtSF)

            ' The divider is drawn at the counter row's bottom, and the cursor then skips one more
            ' 20-unit row, leaving a blank band before the distributor line.
            YFst = prtRect.Top

            YFst = YFst + YInc
            e.Graphics.DrawLine(Pens.Gray, XFst, YFst, Print_Width, YFst)

            YFst = prtRect.Top + prtRect.Height
            YFst = YFst + (YInc * 1)

            Str_PrintArea = "Dist Name"

            prtFont = Replace_Print_Font(prtFont, New Font(F_Name, 10, FontStyle.Regular))
            prtRect = New Rectangle(XFst, YFst, CInt(Print_Width * 0.15), YInc)
            prtPen.Color = Color.LightGray
            e.Graphics.FillRectangle(prtPen.Brush, prtRect)
            prtPen.Color = Color.Black
            e.Graphics.DrawRectangle(prtPen, prtRect)
            e.Graphics.DrawString(Str_PrintArea, prtFont, Brushes.Black, prtRect, PrtSF)

            ' Only the first customer row supplies the distributor name.
            Str_PrintArea = Trim(Dv_Cust(0).Item("Dist_Name").ToString)
            prtFont = Replace_Print_Font(prtFont, New Font(F_Name, 10, FontStyle.Regular))
            prtRect = New Rectangle(prtRect.Left + prtRect.Width, YFst, CInt(Print_Width * 0.5), YInc)
            prtPen.Color = Color.Gray
            e.Graphics.DrawRectangle(prtPen, prtRect)
            e.Graphics.DrawString(Str_PrintArea, prtFont, Brushes.Black, prtRect, PrtSF)

            YFst = prtRect.Top + prtRect.Height

            YFst = YFst + (YInc * 1)

            ' Both the tender block and the invoice table start at this Y, so the two sit side by
            ' side rather than one under the other.
            Last_Line_Top = YFst


            Str_PrintArea = Format(Val(Dv_Head(0).Item("Out_Amt").ToString) * Amt_Sign, Format_AmtWithPaise)

            prtFont = Replace_Print_Font(prtFont, New Font(F_Name, 12, FontStyle.Bold))

            ' The total is a black box holding white text in the right quarter of the page, at the
            ' top of the tender block.
            prtRect = New Rectangle(CInt(Print_Width * 0.75), YFst, CInt(Print_Width * 0.25), YInc)
            prtPen.DashStyle = Drawing2D.DashStyle.Solid
            prtPen.Color = Color.Black
            e.Graphics.FillRectangle(prtPen.Brush, prtRect)

            e.Graphics.DrawString(Str_PrintArea, prtFont, Brushes.White, prtRect, PrtSF_Center)

            prtFont = Replace_Print_Font(prtFont, New Font(F_Name, 10, FontStyle.Bold))

            ' PrintLine counts rows below the total and is incremented before each row is drawn,
            ' so the first tender lands two rows down (YFst + 40), leaving one blank row under the
            ' total.
            PrintLine = 1

            For iRowIndex = 0 To Dv_Paym.Count - 1
                ' Dv_Tender must be sorted on tender code for Find. An unknown tender code returns
                ' -1 and prints a blank tender name.
                rCount = Dv_Tender.Find(Dv_Paym(iRowIndex).Item("Bill_Paym_TenderCode").ToString)
                Str_PrintArea = Str_PrintArea & vbCrLf & Chr(27) & "!" & "'" & LSet(If(rCount >= 0, Dv_Tender(rCount).Item("Print_Name"), ""), 6) & " " & ":" & Trim(Format(Val(Dv_Paym(iRowIndex).Item("Bill_Paym_Amount").ToString), Format_AmtWithPaise)) & Chr(27) & "!" & Chr(1)
                PrintLine = PrintLine + 1
                Str_PrintArea = If(rCount >= 0, Dv_Tender(rCount).Item("Print_Name"), "")
                ' Tender names use the 75 to 85 percent column and amounts use 85 to 100 percent,
                ' so the block always ends at the right edge.
                prtRect = New Rectangle(CInt(Print_Width * 0.75), YFst + (YInc * PrintLine), CInt(Print_Width * 0.1), YInc)
                prtPen.Color = Color.LightGray
                e.Graphics.FillRectangle(prtPen.Brush, prtRect)
                prtPen.Color = Color.Gray
                e.Graphics.DrawRectangle(prtPen, prtRect)
                e.Graphics.DrawString(Str_PrintArea, prtFont, Brushes.Black, prtRect, PrtSF)

                Str_PrintArea = Format(Val(Dv_Paym(iRowIndex).Item("Bill_Paym_Amount").ToString), Format_AmtWithPaise)
                prtRect = New Rectangle(CInt(Print_Width * 0.85), YFst + (YInc * PrintLine), CInt(Print_Width * 0.15), YInc)
                prtPen.Color = Color.Gray
                e.Graphics.DrawRectangle(prtPen, prtRect)
                e.Graphics.DrawString(Str_PrintArea, prtFont, Brushes.Black, prtRect, PrtSF_Right)
                ' Only tender types 2, 11 and 12 get detail lines. Each of bank, date and number
                ' adds a row only when its field is non-empty, so a tender can take one to four
                ' rows.
                If Val(Dv_Tender(rCount).Item("TenderType") & "") = 2 Or Val(Dv_Tender(rCount).Item("TenderType") & "") = 11 Or Val(Dv_Tender(rCount).Item("TenderType") & "") = 12 Then
                    If Dv_Paym(iRowIndex).Item("Bill_Paym_Ref_Name").ToString & "" <> "" Then
                        PrintLine = PrintLine + 1
                        Str_PrintArea = "Bank"
                        prtRect = New Rectangle(CInt(Print_Width * 0.75), YFst + (YInc * PrintLine), CInt(Print_Width * 0.1), YInc)
                        prtPen.Color = Color.Gray
                        e.Graphics.DrawRectangle(prtPen, prtRect)
                        e.Graphics.DrawString(Str_PrintArea, prtFont, Brushes.Black, prtRect, PrtSF)
                        Str_PrintArea = Dv_Paym(iRowIndex).Item("Bill_Paym_Ref_Name").ToString & ""
                        prtRect = New Rectangle(CInt(Print_Width * 0.85), YFst + (YInc * PrintLine), CInt(Print_Width * 0.15), YInc)
                        prtPen.Color = Color.Gray
                        e.Graphics.DrawRectangle(prtPen, prtRect)
                        e.Graphics.DrawString(Str_PrintArea, prtFont, Brushes.Black, prtRect, PrtSF_Right)
                    End If
                    If Dv_Paym(iRowIndex).Item("Bill_Paym_Ref_Date").ToString & "" <> "" Then
                        PrintLine = PrintLine + 1
                        ' Only type 2 is labelled as a cheque; types 11 and 12 use the reference
                        ' and UTR labels.
                        If Val(Dv_Tender(rCount).Item("TenderType") & "") = 2 Then
                            Str_PrintArea = "Chq Date"
                        Else
                            Str_PrintArea = "Ref Date"
                        End If
                        prtRect = New Rectangle(CInt(Print_Width * 0.75), YFst + (YInc * PrintLine), CInt(Print_Width * 0.1), YInc)
                        prtPen.Color = Color.Gray
                        e.Graphics.DrawRectangle(prtPen, prtRect)
                        e.Graphics.DrawString(Str_PrintArea, prtFont, Brushes.Black, prtRect, PrtSF)
                        ' The first two three-character fields of the stored date text are swapped
                        ' and the year is kept, so 03/15/2024 prints as 15/03/2024.
                        Str_PrintArea = Mid(Dv_Paym(iRowIndex).Item("Bill_Paym_Ref_Date").ToString, 4, 3) & Mid(Dv_Paym(iRowIndex).Item("Bill_Paym_Ref_Date").ToString, 1, 3) & Mid(Dv_Paym(iRowIndex).Item("Bill_Paym_Ref_Date").ToString, 7, 4)
                        prtRect = New Rectangle(CInt(Print_Width * 0.85), YFst + (YInc * PrintLine), CInt(Print_Width * 0.15), YInc)
                        prtPen.Color = Color.Gray
                        e.Graphics.DrawRectangle(prtPen, prtRect)
                        e.Graphics.DrawString(Str_PrintArea, prtFont, Brushes.Black, prtRect, PrtSF_Right)
                    End If
                    If Dv_Paym(iRowIndex).Item("Bill_Paym_Ref_Number").ToString & "" <> "" Then
                        PrintLine = PrintLine + 1
                        If Val(Dv_Tender(rCount).Item("TenderType") & "") = 2 Then
                            Str_PrintArea = "Chq No"
                        Else
                            Str_PrintArea = "UTR No"
                        End If
                        prtRect = New Rectangle(CInt(Print_Width * 0.75), YFst + (YInc * PrintLine), CInt(Print_Width * 0.1), YInc)
                        prtPen.Color = Color.Gray
                        e.Graphics.DrawRectangle(prtPen, prtRect)
                        e.Graphics.DrawString(Str_PrintArea, prtFont, Brushes.Black, prtRect, PrtSF)
                        Str_PrintArea = Dv_Paym(iRowIndex).Item("Bill_Paym_Ref_Number").ToString & ""
                        prtRect = New Rectangle(CInt(Print_Width * 0.85), YFst + (YInc * PrintLine), CInt(Print_Width * 0.15), YInc)
                        prtPen.Color = Color.Gray
                        e.Graphics.DrawRectangle(prtPen, prtRect)
                        e.Graphics.DrawString(Str_PrintArea, prtFont, Brushes.Black, prtRect, PrtSF_Right)
                    End If
                End If


            Next

            'item heading

            YFst = Last_Line_Top

            ' The invoice table returns to the saved body top on the left. Its three 15 percent
            ' columns cover 0 to 45 percent of the width, clear of the tender block that starts at
            ' 75 percent.
            prtFont = Replace_Print_Font(prtFont, New Font(F_Name, 10, FontStyle.Regular))

            Str_PrintArea = "Invoice No"

            prtRect = New Rectangle(XFst, YFst, CInt(Print_Width * 0.15), YInc)
            prtPen.Color = Color.LightGray
            e.Graphics.FillRectangle(prtPen.Brush, prtRect)
            prtPen.Color = Color.Gray
            e.Graphics.DrawRectangle(prtPen, prtRect)
            e.Graphics.DrawString(Str_PrintArea, prtFont, Brushes.Black, prtRect, PrtSF_Center)

            Str_PrintArea = "Date"
            prtRect = New Rectangle(prtRect.Left + prtRect.Width, prtRect.Top, CInt(Print_Width * 0.15), prtRect.Height)
            prtPen.Color = Color.LightGray
            e.Graphics.FillRectangle(prtPen.Brush, prtRect)
            prtPen.Color = Color.Gray
            e.Graphics.DrawRectangle(prtPen, prtRect)
            e.Graphics.DrawString(Str_PrintArea, prtFont, Brushes.Black, prtRect, PrtSF_Center)

            Str_PrintArea = "Amount"
            prtRect = New Rectangle(prtRect.Left + prtRect.Width, prtRect.Top, CInt(Print_Width * 0.15), prtRect.Height)
            prtPen.Color = Color.LightGray
            e.Graphics.FillRectangle(prtPen.Brush, prtRect)
            prtPen.Color = Color.Gray
            e.Graphics.DrawRectangle(prtPen, prtRect)
            e.Graphics.DrawString(Str_PrintArea, prtFont, Brushes.Black, prtRect, PrtSF_Center)

            ' Y_Inc is the table's own row offset, separate from the tender block's PrintLine, so
            ' the two columns grow independently.
            Dim Y_Inc As Integer = 0
            Dim Tot_Rec_Print_Count As Integer = 0
            YFst = prtRect.Top + prtRect.Height

            For iRowIndex = 0 To Dv_Dtl.Count - 1

                If Dv_Dtl.Count < Tot_Rec_Print_Count + 1 Then Exit For
                ' Rows with a zero amount are skipped without advancing Y_Inc, so they leave no
                ' blank line in the table.
                If Not (Val(Dv_Dtl(iRowIndex).Item("Out_Ref_Amt").ToString & "") = 0) Then

                    I_ItemTran_Type = Val(Dv_Dtl(iRowIndex).Item("Out_Ref_Type").ToString & "")
                    ' The number passes through Val before it goes into the filter, so text such
                    ' as 00123 becomes 123 and the filter compares it as a number.
                    Str_Bill = Val(Dv_Dtl(iRowIndex).Item("Out_Ref_No").ToString & "")
                    Str_RefAmt = Format(Val(Dv_Dtl(iRowIndex).Item("Out_Ref_Amt").ToString & "") * Amt_Sign, Format_AmtWithPaise)

                    Str_RefNo = ""
                    Str_RefDate = ""
                    ' The filter is replaced on every row and not cleared afterwards, so
                    ' Dv_AdjustTranDtl stays filtered on the last printed row's type and number.
                    Dv_AdjustTranDtl.RowFilter = "Tran_Type = " & I_ItemTran_Type & " and No = " & Str_Bill

                    ' Without a matching adjustment row, the invoice number and date cells print
                    ' blank, but the amount is still shown.
                    If Dv_AdjustTranDtl.Count > 0 Then

                        Str_RefNo = Trim(Dv_AdjustTranDtl(0).Item("Ref_No").ToString & "")
                        ' When several rows match, only the first one supplies the invoice number
                        ' and date.
                        Str_RefDate = Format(Dv_AdjustTranDtl(0).Item("Date"), "dd/MM/yyyy")

                    End If

                    Str_PrintArea = Str_RefNo
                    prtRect = New Rectangle(XFst, YFst + Y_Inc, CInt(Print_Width * 0.15), YInc)
                    prtPen.Color = Color.Gray
                    e.Graphics.DrawRectangle(prtPen, prtRect)
                    e.Graphics.DrawString(Str_PrintArea, prtFont, Brushes.Black, prtRect, PrtSF_Center)

                    Str_PrintArea = Str_RefDate
                    prtRect = New Rectangle(prtRect.Left + prtRect.Width, prtRect.Top, CInt(Print_Width * 0.15), prtRect.Height)
                    prtPen.Color = Color.Gray
                    e.Graphics.DrawRectangle(prtPen, prtRect)
                    e.Graphics.DrawString(Str_PrintArea, prtFont, Brushes.Black, prtRect, PrtSF_Center)

                    Str_PrintArea = Str_RefAmt
                    prtRect = New Rectangle(prtRect.Left + prtRect.Width, prtRect.Top, CInt(Print_Width * 0.15), prtRect.Height)
                    prtPen.Color = Color.Gray
                    e.Graphics.DrawRectangle(prtPen, prtRect)
                    e.Graphics.DrawString(Str_PrintArea, prtFont, Brushes.Black, prtRect, PrtSF_Right)


                    ' Each printed row moves down one 20-unit step.
                    Y_Inc = Y_Inc + YInc
                    Tot_Rec_Print_Count = Tot_Rec_Print_Count + 1


                End If
            Next

            'Footer Start


            YFst = PaperSize_Height - YInc * 6
            ' With YInc at 20, the footer rows sit at PaperSize_Height minus 120, 100, 80, 60 and
            ' 40, with a closing line at PaperSize_Height itself, whatever the body above has
            ' used.
            Str_PrintArea = "Amount in words :"

            prtFont = Replace_Print_Font(prtFont, New Font(F_Name, 10, FontStyle.Regular))
            prtRect = New Rectangle(0, YFst, CInt(Print_Width * 0.15), YInc)

            e.Graphics.DrawString(Str_PrintArea, prtFont, Brushes.Black, prtRect, PrtSF)

            Dim obj As Cls_Amount_2_Words
            obj = New Cls_Amount_2_Words()
            ' Amount in words uses the same negated header amount as the total box, so the figures
            ' and the words agree.
            Str_PrintArea = obj.ConvertNumberToWords(Val(Dv_Head(0).Item("Out_Amt").ToString) * Amt_Sign, False)

            prtFont = Replace_Print_Font(prtFont, New Font(F_Name, 10, FontStyle.Bold))
            ' The words line sits one row under its label and takes 85 percent of the width.
            prtRect = New Rectangle(0, prtRect.Top + prtRect.Height, CInt(Print_Width - (Print_Width * 0.15)), YInc)

            e.Graphics.DrawString(Str_PrintArea, prtFont, Brushes.Black, prtRect, PrtSF)

            YFst = PaperSize_Height - YInc * 4
            Str_PrintArea = "Received"

            prtFont = Replace_Print_Font(prtFont, New Font(F_Name, 10, FontStyle.Regular))
            ' Received is centred in the right-hand 15 percent column, two rows above the bottom
            ' of the footer text.
            prtRect = New Rectangle(CInt(Print_Width - (Print_Width * 0.15)), YFst, CInt(Print_Width * 0.15), YInc)
            e.Graphics.DrawString(Str_PrintArea, prtFont, Brushes.Black, prtRect, PrtSF_Center)

            YFst = PaperSize_Height - YInc * 3
            Str_PrintArea = "Note:"

            prtFont = Replace_Print_Font(prtFont, New Font(F_Name, 10, FontStyle.Bold Or FontStyle.Underline))
            prtRect = New Rectangle(0, YFst, CInt(Print_Width * 0.1), YInc)
            e.Graphics.DrawString(Str_PrintArea, prtFont, Brushes.Black, prtRect, PrtSF)

            ' The note text is the head row's payment reference name, drawn beside the underlined
            ' Note label in a cell 80 percent wide.
            Str_PrintArea = Dv_Head(0).Item("out_Paym_ref_Name") & ""

            prtFont = Replace_Print_Font(prtFont, New Font(F_Name, 10, FontStyle.Bold))
            prtRect = New Rectangle(CInt(Print_Width * 0.1), YFst, CInt(Print_Width - (Print_Width * 0.2)), YInc)
            e.Graphics.DrawString(Str_PrintArea, prtFont, Brushes.Black, prtRect, PrtSF)


            YFst = PaperSize_Height - YInc * 2
            ' The closing message comes from Sales_Print_Ini rather than Payment_Print_Ini,
            ' centred across the full width.
            Str_PrintArea = Sales_Print_Ini.Message_1

            prtFont = Replace_Print_Font(prtFont, New Font(F_Name, 10, FontStyle.Italic))
            prtRect = New Rectangle(0, YFst, CInt(Print_Width), YInc)

            e.Graphics.DrawString(Str_PrintArea, prtFont, Brushes.Black, prtRect, PrtSF_Center)

            YFst = PaperSize_Height
            XFst = 0

            prtFont = Replace_Print_Font(prtFont, New Font(F_Name, 8, FontStyle.Regular))
            ' The grey rule marks the paper's end at PaperSize_Height.
            e.Graphics.DrawLine(Pens.Gray, XFst, YFst, Print_Width, YFst)
            ' PC_Height, the roll paper's length, is the final y plus one more row.
            PC_Height = YFst + YInc

        Catch ex As Exception
            ' Any failure ends the drawing where it happened and is shown as a message box.
            ' HasMorePages is never set, so each job prints a single page.
            ShowErrorMsg("Printing", "Print_PrintPage_Payment_WinPrint_Job_01", ex, "", MsgBoxStyle.Critical)
        Finally
            ' Finally releases the font in use at that moment and the pen and formats built at the
            ' start, whether drawing finished or failed.
            If prtFont IsNot Nothing Then prtFont.Dispose()
            prtPen.Dispose()
            PrtSF.Dispose()
            PrtSF_Right.Dispose()
            PrtSF_Center.Dispose()
        End Try

    End Sub

End Class
