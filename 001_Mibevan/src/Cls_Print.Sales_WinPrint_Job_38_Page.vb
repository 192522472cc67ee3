' Draws one sales receipt page onto the PrintPageEventArgs graphics from top to bottom. y1 is the
' running vertical cursor and x_Pos, the margin width, is the full line width. Bill data comes
' from views read by row and column name: Dv_Head(0) for bill totals, Dv_Dtl for item rows joined
' to Dv_Item and Dv_DelivDtl, and Dv_Paym, Dv_TaxSum, Dv_Cust and the other views for the footer
' blocks. Placement, fonts and optional sections come from Sales_Print_Ini and the Prop_ and
' Config_Var_ values. The item loop fills "-+-" separated text buffers that later footer blocks
' split back into columns, so that loop must run before those blocks. The final height is stored
' in PC_Height.
Imports System.Drawing.Printing
Imports Bpartner.ModPrint

Partial Public Class Cls_Print

    ''' <summary>
    ''' Has the PrintPage event handler signature and draws exactly one page. e.HasMorePages is
    ''' never set, so it stays false and the print job ends after this page. The whole body runs
    ''' inside one Try, so an exception at any point leaves the page partly drawn and is reported
    ''' once by the Catch at the end.
    ''' </summary>
    Private Sub Print_PrintPage_Sales_WinPrint_Job_38(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim Title As String
        Dim strPrint As String
        ' Rows with no positive billed or free quantity are not drawn in the item grid. Their
        ' name, rate, quantity and amount, plus any discount sub-lines, are appended here instead,
        ' one CrLf-separated line per row.
        Dim Str_ItemList As String = String.Empty
        ' Str_Deliv, Str_Pass_Item and Str_Pass_Item_PBill each hold one CrLf-separated line per
        ' item, with fields joined by "-+-". The footer blocks split them back by position, so the
        ' field order written in the item loop and the order read in each footer block must change
        ' together.
        Dim Str_Deliv As String = String.Empty
        Dim Str_Home_Deliv As String = String.Empty
        Dim Str_Pass_Item As String = String.Empty
        Dim Str_Pass_Item_PBill As String = String.Empty
        Dim FQty As String
        ' Running sum of Bil_Net_Amt over the items that go into the pass item list. It is printed
        ' as that block's total row and starts at 0 on every call, because it is a local.
        Dim Pass_Amount As Double

        ' Counts every non-voided detail row, whether or not the row is drawn. It decides when the
        ' dotted separator starts, gives each customer offer line its serial, and is printed as
        ' the "Items" count.
        Dim Cn As Integer

        Dim i As Integer
        Dim Item_Code As Long
        Dim Item_Name As String
        Dim deciLen As Integer = 0
        ' Largest item_decimal seen among the drawn rows. The total quantity is formatted with it,
        ' so a bill that mixes whole-unit and three-decimal items shows its total with three
        ' decimals.
        Dim Item_decimal As Integer = 0
        Dim Item_is_remind As Integer = 0
        Dim Item_remind_qty As Integer

        Dim Bil_Qty As Double
        Dim Bil_Selling_Rate As Double
        Dim Bil_MRP As Double
        Dim Bil_GST_Rate As Double
        Dim Bil_Disc_perc As Double
        Dim Bil_disc_amt As Double
        Dim Bil_Disc2_amt As Double
        Dim Bil_Net_Amt As Double
        Dim Bil_Vat_Amt As Double
        Dim Del_Qty_Bill As Double
        Dim Bil_Free_Qty As Double
        Dim Bil_Exch_Amt As Double

        Dim Bil_CustOff As String

        Dim Bill_basic_amt As Double
        Dim Str_Item_Lang As String = String.Empty
        Dim Hsn As String = String.Empty
        ' Overwritten from Bill_Vat_Perc on each detail row before that row draws it, so this
        ' starting value never appears on the page.
        Dim bill_vat_perc As Double = -99.99

        Dim bill_total_amt As Double
        Dim bill_cash_disc1_perc As Double
        Dim bill_cash_disc1_amt As Double
        Dim bill_disc_amt As Double
        Dim bill_Item_Disc2_amt As Double
        Dim bill_cash_disc2_perc As Double
        Dim bill_cash_disc2_amt As Double
        Dim bill_total_net_amt As Double
        Dim Bill_Total_Qty As Double
        Dim bill_vat_amt As Double
        Dim bill_cess_amt As Double
        Dim bill_Exch_Amt As Double

        Dim bill_SrvChrg_Amount As Double
        Dim bill_TCS_Amount As Double
        Dim bill_Packing_Amount As Double
        Dim bill_Freight_Amount As Double
        Dim bill_Price_Diff_Amount As Double
        Dim bill_Round_off_Amount As Double
        Dim bill_Redeem_disc_amount As Double

        Dim bill_Paym_Tendr_Amt As Double
        Dim bill_Paym_Retrn_Amt As Double

        Dim bill_Item_Total_Amt As Double
        Dim bill_Total_Disc_amt As Double
        Dim bill_ItemList_Amt As Double
        Dim bill_you_save_amt As Double

        ' Every full-width row and every column fraction below is taken from this width. For
        ' example, 0.35 of a 300-unit width gives a 105-unit cell. All x positions start at 0.
        Dim x_Pos As Integer = e.MarginBounds.Width 'Width (Left to Right)
        Dim y_Pos As Integer = 0 'Height (Top to Bottom)

        Dim x1 As Integer = 0
        Dim y1 As Integer = 0
        ' Row height, reassigned section by section: 15 for the heading, 20 from the payment type
        ' box onward, Sales_Print_Ini.LineItemHeight for item rows, 15 for the totals, 20 for the
        ' tender and later blocks, and 15 again for the footer messages.
        Dim Inc As Integer = 15

        Dim LineDV, LineDV_Temp As Array

        Dim StrfmtCT As New StringFormat
        Dim StrfmtLT As New StringFormat
        Dim StrfmtConEl As New StringFormat
        Dim StrfmtConElL As New StringFormat
        ' One shared pen whose Color and DashStyle are changed before each use. Fills go through
        ' pen.Brush, so a fill takes whatever colour the pen was last given. That is why the code
        ' sets pen.Color right before each FillRectangle and again before the matching
        ' DrawRectangle.
        Dim pen As New Pen(Color.Gray, 1)
        Dim BoxAround As Rectangle
        Dim rect1 As Rectangle
        Dim rect2 As Rectangle
        Dim rect3 As Rectangle 'MRP
        Dim rect4 As Rectangle
        Dim rect5 As Rectangle
        Dim rect6 As Rectangle
        Dim rect7 As Rectangle
        Dim rect8 As Rectangle
        Dim rect9 As Rectangle

        ' Holds the GST line's rectangle, either the default row under the address or the one read
        ' from Sales_Print_Ini when that line is configured.
        Dim rect_P As Rectangle 'Print Related Rectangle

        ' Default family for every section that has no configured font. Ini_Font_Name,
        ' Ini_Font_Size and Ini_Font_Bold are then reused as scratch values by each configurable
        ' block, and each block sets all three again, so no value carries over from an earlier
        ' block.
        Dim Ini_Font_Name As String = "Times New Roman"
        Dim strFont_P, strFont_H As Font
        Dim Def_Font_Name As String = Ini_Font_Name
        Dim Ini_Font_Size As Integer = 8
        Dim Ini_Font_Bold As Boolean = False

        ' The names do not match the alignments: StrfmtCT aligns left (Near), StrfmtLT aligns
        ' right (Far), and StrfmtConEl centres. All three centre vertically. StrfmtConElL is not a
        ' format of its own; it only points at one of these three, chosen per line.
        StrfmtCT.Alignment = StringAlignment.Near
        StrfmtCT.LineAlignment = StringAlignment.Center

        StrfmtLT.Alignment = StringAlignment.Far
        StrfmtLT.LineAlignment = StringAlignment.Center

        StrfmtConEl.Alignment = StringAlignment.Center
        StrfmtConEl.LineAlignment = StringAlignment.Center

        Dim Fontstyle_P As FontStyle
        Try
            ' When Monitor_Log is set, each stage of the page writes a timestamped start line and
            ' a completion line, so the last line in the log shows which stage was running when a
            ' failure happened.
            If Monitor_Log Then Call MonitorLog_Write(Format(Date.Now, "dd/MM/yyyy HH:mm") & " : Print Heading Started ...")
            ' Runs before anything else is drawn, so whatever it paints lies beneath the whole
            ' receipt.
            Call Fill_Printpage_White(sender, e)

            Dim strFont_Tin, strFont_Phone As Font

            ' The logo is drawn only when an image path is set. The Using block disposes the
            ' loaded image as soon as it has been drawn, so the file is not held open after this
            ' point.
            If Sales_Print_Ini.Image <> String.Empty Then
                Using StoreLogo As Image = Image.FromFile(Sales_Print_Ini.Image)
                ' A zero width stretches the logo from Image_Left to the right margin, and a zero
                ' height falls back to 50. For example, Left 10 and Width 0 on a 300-unit page
                ' gives a 290 by 50 logo.
                rect1 = New Rectangle(Sales_Print_Ini.Image_Left, Sales_Print_Ini.Image_Top, IIf(Sales_Print_Ini.Image_Width <> 0, Sales_Print_Ini.Image_Width, x_Pos - Sales_Print_Ini.Image_Left), IIf(Sales_Print_Ini.Image_Height <> 0, Sales_Print_Ini.Image_Height, 50))
                e.Graphics.DrawImage(StoreLogo, rect1)
                End Using
            End If


            Title = ""
            ' The company title goes in the very first 15-unit row, centred and underlined at 8
            ' points, and only when it is not blank after trimming. The company name rectangle
            ' below is placed from Sales_Print_Ini and does not depend on this row.
            If Trim(Prop_CompTitle) <> String.Empty Then
                Title = Prop_CompTitle
                strFont_P = New Font(Ini_Font_Name, 8, FontStyle.Underline)
                rect1 = New Rectangle(0, 0, x_Pos, Inc)

                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtConEl)
            End If


            Title = ""
            Title = Prop_CompName

            ' A Top of -999 marks the company name as hidden. The rectangle is still built at that
            ' position and DrawString is still called, but with an empty title, so nothing shows.
            If Sales_Print_Ini.CompName_Top = -999 Then Title = "" 'To Avoid Comp Name 
            ' The bold font is built first and then replaced with a regular one when
            ' CompName_Font_Bold is False. The tag line and both address lines below follow the
            ' same pattern.
            strFont_P = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompName_Font_Bold = False Then strFont_P = New Font(Sales_Print_Ini.CompName_Font_Name, Sales_Print_Ini.CompName_Font_Size, FontStyle.Regular)
            ' A zero width means "stretch to the right margin". It is derived on each call, without
            ' changing Sales_Print_Ini. The tag line and both address lines below do the same.
            ' Example: x_Pos 300, Left 20 gives 280.
            Dim CompName_Width As Integer = Sales_Print_Ini.CompName_Width
            If CompName_Width = 0 Then CompName_Width = x_Pos - Sales_Print_Ini.CompName_Left
            rect1 = New Rectangle(Sales_Print_Ini.CompName_Left, Sales_Print_Ini.CompName_Top, CompName_Width, Sales_Print_Ini.CompName_Height)


            ' The first letter of the Align setting picks the alignment: L draws left (StrfmtCT),
            ' R draws right (StrfmtLT), and anything else, including an empty setting, centres.
            ' ToUpper makes "l" and "r" work too. The tag line and the address lines use the same
            ' rule.
            If Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtCT)

            ElseIf Mid(Sales_Print_Ini.CompName_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtLT)
            Else
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtConEl)
            End If
            Title = ""

            ' The tag line is skipped when blank. Like the company name, it can also be hidden
            ' with a Top of -999.
            If Trim(Prop_CompTagLine) <> String.Empty Then
                Title = Prop_CompTagLine


                If Sales_Print_Ini.CompTagLine_Top = -999 Then Title = "" 'To Avoid Comp Name 
                strFont_P = New Font(Sales_Print_Ini.CompTagLine_Font_Name, Sales_Print_Ini.CompTagLine_Font_Size, FontStyle.Bold)
                If Sales_Print_Ini.CompTagLine_Font_Bold = False Then strFont_P = New Font(Sales_Print_Ini.CompTagLine_Font_Name, Sales_Print_Ini.CompTagLine_Font_Size, FontStyle.Regular)
                Dim CompTagLine_Width As Integer = Sales_Print_Ini.CompTagLine_Width
                If CompTagLine_Width = 0 Then CompTagLine_Width = x_Pos - Sales_Print_Ini.CompTagLine_Left
                rect1 = New Rectangle(Sales_Print_Ini.CompTagLine_Left, Sales_Print_Ini.CompTagLine_Top, CompTagLine_Width, Sales_Print_Ini.CompTagLine_Height)


                If Mid(Sales_Print_Ini.CompTagLine_Align, 1, 1).ToUpper = "L".ToUpper Then
                    e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtCT)

                ElseIf Mid(Sales_Print_Ini.CompTagLine_Align, 1, 1).ToUpper = "R".ToUpper Then
                    e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtLT)
                Else
                    e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtConEl)
                End If
            End If

            ' The address lines have no -999 check, so they are always drawn, at whatever position
            ' Sales_Print_Ini gives them.
            strFont_P = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr1_Font_Bold = False Then strFont_P = New Font(Sales_Print_Ini.CompAddr1_Font_Name, Sales_Print_Ini.CompAddr1_Font_Size, FontStyle.Regular)
            Title = Prop_CompAddr
            Dim CompAddr1_Width As Integer = Sales_Print_Ini.CompAddr1_Width
            If CompAddr1_Width = 0 Then CompAddr1_Width = x_Pos - Sales_Print_Ini.CompAddr1_Left
            rect1 = New Rectangle(Sales_Print_Ini.CompAddr1_Left, Sales_Print_Ini.CompAddr1_Top, CompAddr1_Width, Sales_Print_Ini.CompAddr1_Height)


            If Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtCT)

            ElseIf Mid(Sales_Print_Ini.CompAddr1_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtLT)
            Else
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtConEl)
            End If
            strFont_P = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Bold)
            If Sales_Print_Ini.CompAddr2_Font_Bold = False Then strFont_P = New Font(Sales_Print_Ini.CompAddr2_Font_Name, Sales_Print_Ini.CompAddr2_Font_Size, FontStyle.Regular)
            ' Joins place, city and pin with single spaces after trimming each part. An empty
            ' middle part leaves two spaces, so "A", "" and "B" gives "A  B".
            Title = Prop_CompPlace.Trim & " " & Prop_CompCity.Trim & " " & Prop_CompPin.Trim
            Dim CompAddr2_Width As Integer = Sales_Print_Ini.CompAddr2_Width
            If CompAddr2_Width = 0 Then CompAddr2_Width = x_Pos - Sales_Print_Ini.CompAddr2_Left
            rect1 = New Rectangle(Sales_Print_Ini.CompAddr2_Left, Sales_Print_Ini.CompAddr2_Top, CompAddr2_Width, Sales_Print_Ini.CompAddr2_Height)

            If Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "L".ToUpper Then
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtCT)

            ElseIf Mid(Sales_Print_Ini.CompAddr2_Align, 1, 1).ToUpper = "R".ToUpper Then
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtLT)
            Else
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtConEl)
            End If

            'GST and Phone Listing 
            x1 = 0
            ' The cursor starts from the top of the second address line, not its bottom, and one
            ' row is added below. So with CompAddr2_Top 90 and Inc 15, the default GST and phone
            ' row lies at 105.
            y1 = rect1.Y

            strFont_P = New Font(Def_Font_Name, 8, FontStyle.Regular)

            Title = "GSTin : " & Prop_CompTin.Trim
            ' The GST text is blanked when there is no GSTIN or when VAT details are switched off.
            ' The line is still drawn, with an empty title, so its row still takes up space.
            If Trim(Prop_CompTin.Trim) = "" Then Title = ""
            If Prop_Print_Vat_Details = False Then Title = ""

            y1 = y1 + Inc
            rect1 = New Rectangle(x1, y1, x_Pos, Inc)

            ' By default the GST line and the phone line share the same rectangle: GST is drawn
            ' left-aligned and, further down, the phone right-aligned, so both sit on one row.
            ' Configured placements below replace either one separately.
            strFont_Tin = strFont_P
            strFont_Phone = strFont_P

            rect_P = rect1
            rect5 = rect1
            StrfmtConElL = StrfmtCT

            With Sales_Print_Ini
                ' When Sales_Print_Ini is indexed directly by its own Print, Left, Top, Width,
                ' Height, FontName, FontSize, FontBold and Alignment members, it gives the GST
                ' line's settings. A Print value of 1 turns on the configured rectangle, font and
                ' alignment. Val turns a blank or non-numeric setting into 0.
                If Val(Sales_Print_Ini(.Print)) = 1 Then
                    rect_P = New Rectangle(Val(Sales_Print_Ini(.Left)), Val(Sales_Print_Ini(.Top)), Val(Sales_Print_Ini(.Width)), Val(Sales_Print_Ini(.Height)))

                    Ini_Font_Name = Sales_Print_Ini(.FontName)
                    If Ini_Font_Name = String.Empty Then Ini_Font_Name = Def_Font_Name
                    Ini_Font_Size = Val(Sales_Print_Ini(.FontSize))
                    ' A missing or non-positive size falls back to 8 points. Any non-zero FontBold
                    ' value means bold.
                    If Ini_Font_Size <= 0 Then Ini_Font_Size = 8
                    Ini_Font_Bold = IIf(Val(Sales_Print_Ini(.FontBold)) = 0, False, True)
                    Fontstyle_P = FontStyle.Regular
                    If Ini_Font_Bold = True Then Fontstyle_P = FontStyle.Bold
                    strFont_Tin = New Font(Ini_Font_Name, Ini_Font_Size, Fontstyle_P)

                    If Mid(Sales_Print_Ini(.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        StrfmtConElL = StrfmtCT
                    ElseIf Mid(Sales_Print_Ini(.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        StrfmtConElL = StrfmtLT
                    Else
                        StrfmtConElL = StrfmtConEl
                    End If
                End If
            End With

            e.Graphics.DrawString(Title, strFont_Tin, Brushes.Black, rect_P, StrfmtConElL)


            Title = "Ph " & Prop_CompPhone.Trim
            If Trim(Prop_CompPhone.Trim) = "" Then Title = ""


            ' The phone line defaults to right alignment, which puts it at the opposite end of the
            ' shared row from the GST text.
            StrfmtConElL = StrfmtLT

            With Sales_Print_Ini
                ' Print_Head_Phone uses the same slot layout and fallbacks as the GST block above:
                ' it gives the rectangle, font and alignment when its Print slot is 1.
                If Val(.Print_Head_Phone(.Print)) = 1 Then
                    rect5 = New Rectangle(Val(.Print_Head_Phone(.Left)), Val(.Print_Head_Phone(.Top)), Val(.Print_Head_Phone(.Width)), Val(.Print_Head_Phone(.Height)))

                    Ini_Font_Name = .Print_Head_Phone(.FontName)
                    If Ini_Font_Name = String.Empty Then Ini_Font_Name = Def_Font_Name
                    Ini_Font_Size = Val(.Print_Head_Phone(.FontSize))
                    If Ini_Font_Size <= 0 Then Ini_Font_Size = 8
                    Ini_Font_Bold = IIf(Val(.Print_Head_Phone(.FontBold)) = 0, False, True)
                    Fontstyle_P = FontStyle.Regular
                    If Ini_Font_Bold = True Then Fontstyle_P = FontStyle.Bold

                    strFont_Phone = New Font(Ini_Font_Name, Ini_Font_Size, Fontstyle_P)

                    If Mid(.Print_Head_Phone(.Alignment), 1, 1).ToUpper = "L".ToUpper Then
                        StrfmtConElL = StrfmtCT
                    ElseIf Mid(.Print_Head_Phone(.Alignment), 1, 1).ToUpper = "R".ToUpper Then
                        StrfmtConElL = StrfmtLT
                    Else
                        StrfmtConElL = StrfmtConEl
                    End If
                End If
            End With

            e.Graphics.DrawString(Title, strFont_Phone, Brushes.Black, rect5, StrfmtConElL)

            ' If either line has its own placement, the cursor moves to the lower of the two
            ' bottom edges. For example, GST ending at 120 and phone at 130 gives 130. Otherwise
            ' the cursor drops one row below the shared default row.
            If Val(Sales_Print_Ini(Sales_Print_Ini.Print)) = 1 Or Val(Sales_Print_Ini.Print_Head_Phone(Sales_Print_Ini.Print)) = 1 Then
                y1 = rect_P.Top + rect_P.Height
                If y1 < rect5.Top + rect5.Height Then y1 = rect5.Top + rect5.Height
            Else
                y1 = y1 + Inc
            End If

            ' Grey rule across the full width, closing the company heading.
            e.Graphics.DrawLine(Pens.Gray, x1, y1, x_Pos, y1)


            ' The DUPLICATE marker uses the 8-point regular font still held in strFont_P from the
            ' GST default, centred in its own row.
            If Prop_Duplicate Then
                Title = "DUPLICATE"
                y1 = y1 + Inc
                rect1 = New Rectangle(x1, y1, x_Pos, Inc)
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtConEl)
            End If

            'Bill payment type

            Inc = 20
            ' Inc has just changed to 20, so from here on the bill heading boxes are 20 units
            ' tall.
            strFont_P = New Font(Def_Font_Name, 8, FontStyle.Bold)

            ' Maps the stored payment type code to a label. SP, CA, CC and WL have labels of their
            ' own, and any other value, including a blank one, prints as CREDIT BILL.
            If Trim(Dv_Head(0)("Bill_Paym_Type").ToString & "") = "SP" Then
                Title = "SPLIT BILL"
            ElseIf Trim(Dv_Head(0)("Bill_Paym_Type").ToString & "") = "CA" Then
                Title = "CASH BILL"
            ElseIf Trim(Dv_Head(0)("Bill_Paym_Type").ToString & "") = "CC" Then
                Title = "CARD BILL"

            ElseIf Trim(Dv_Head(0)("Bill_Paym_Type").ToString & "") = "WL" Then
                Title = "WALLET BILL"
            Else
                Title = "CREDIT BILL"
            End If
            ' With tender details switched off, the box only says BILL. The same setting also
            ' drops the Payment Details block further down.
            If Sales_Print_Ini.Print_Tender_Dtl = False Then
                Title = "BILL"
            End If

            y1 = y1 + Inc
            ' The payment type box is the left 35% of the width, filled black with the label in
            ' white. For example, a 300-unit width gives a 105-unit box.
            rect1 = New Rectangle(x1 + 0, y1, x_Pos * 0.35, Inc)
            pen.DashStyle = Drawing2D.DashStyle.Solid

            pen.Color = Color.Black
            e.Graphics.FillRectangle(pen.Brush, rect1)
            e.Graphics.DrawString(Title, strFont_P, Brushes.White, rect1, StrfmtConEl)

            strPrint = Trim(Dv_Head(0)("Bill_Ref_No").ToString)
            Title = strPrint.Trim

            strFont_P = New Font(Def_Font_Name, 8, FontStyle.Regular)

            ' The bill number box is the right 35% of the width, so with a width of 300 it runs
            ' from 195 to 300, on the same row as the payment type box.
            rect1 = New Rectangle(x_Pos - x_Pos * 0.35, y1, x_Pos * 0.35, Inc)

            pen.Color = Color.Gray

            With Sales_Print_Ini
                strFont_H = strFont_P
                ' Each configurable heading value starts from the plain 8-point font and switches
                ' to its own configured font only when its Print slot is 1. A size of 0 or less
                ' falls back to 8.
                If Val(.Print_Head_BillNo(.Print)) = 1 Then
                    Ini_Font_Name = .Print_Head_BillNo(.FontName)
                    If Ini_Font_Name = String.Empty Then Ini_Font_Name = Def_Font_Name
                    Ini_Font_Size = Val(.Print_Head_BillNo(.FontSize))
                    If Ini_Font_Size <= 0 Then Ini_Font_Size = 8
                    Ini_Font_Bold = IIf(Val(.Print_Head_BillNo(.FontBold)) = 0, False, True)
                    Fontstyle_P = FontStyle.Regular
                    If Ini_Font_Bold = True Then Fontstyle_P = FontStyle.Bold

                    strFont_H = New Font(Ini_Font_Name, Ini_Font_Size, Fontstyle_P)
                End If

                ' This check runs after the Bill No font block. When the counter/bill form is on,
                ' it replaces both the title, which becomes Ctr_Code, a slash and Bill_Ref_No, and
                ' the font chosen for the plain bill number.
                If Val(.Print_Head_CtrBillNo(.Print)) = 1 Then
                    Title = Trim(Dv_Head(0)("Ctr_Code").ToString) & "/" & Trim(Dv_Head(0)("Bill_Ref_No").ToString)

                    Ini_Font_Name = .Print_Head_CtrBillNo(.FontName)
                    If Ini_Font_Name = String.Empty Then Ini_Font_Name = Def_Font_Name
                    Ini_Font_Size = Val(.Print_Head_CtrBillNo(.FontSize))
                    If Ini_Font_Size <= 0 Then Ini_Font_Size = 8
                    Ini_Font_Bold = IIf(Val(.Print_Head_CtrBillNo(.FontBold)) = 0, False, True)
                    Fontstyle_P = FontStyle.Regular
                    If Ini_Font_Bold = True Then Fontstyle_P = FontStyle.Bold

                    strFont_H = New Font(Ini_Font_Name, Ini_Font_Size, Fontstyle_P)
                End If
            End With

            e.Graphics.DrawRectangle(pen, rect1)
            e.Graphics.DrawString(Title, strFont_H, Brushes.Black, rect1, StrfmtConEl)
            Title = "Bill No"
            ' The "Bill No" label takes the 30% of the width just left of the number box and is
            ' right-aligned so that it ends at the box. With a width of 300 it spans 105 to 195.
            rect1 = New Rectangle(rect1.Left - x_Pos * 0.3, y1, x_Pos * 0.3, Inc)
            e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtLT)

            'Bill Date
            y1 = rect1.Top + rect1.Height + 5
            Title = "Date"
            ' The date row sits 5 units below the bill number row. Its four cells (label, date,
            ' label, time) take 21%, 30%, 23% and 26% of the width, which add up to the full
            ' width. With a width of 300 they are 63, 90, 69 and 78 units.
            rect1 = New Rectangle(x1 + 0, y1, x_Pos * 0.21, Inc)

            ' Label cells are filled light grey and then outlined in black. The value cells beside
            ' them are outlined in grey only.
            pen.Color = Color.LightGray
            e.Graphics.FillRectangle(pen.Brush, rect1)
            pen.Color = Color.Black
            e.Graphics.DrawRectangle(pen, rect1)
            e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtCT)

            ' The date prints as day/month/year. The time below uses the 12-hour clock with an
            ' AM/PM marker.
            Title = Format(Dv_Head(0)("Bill_Date"), "dd/MM/yyyy")
            rect1 = New Rectangle(rect1.Left + rect1.Width, y1, x_Pos * 0.3, Inc)
            pen.Color = Color.Gray

            With Sales_Print_Ini
                strFont_H = strFont_P
                If Val(.Print_Head_BillDate(.Print)) = 1 Then
                    Ini_Font_Name = .Print_Head_BillDate(.FontName)
                    If Ini_Font_Name = String.Empty Then Ini_Font_Name = Def_Font_Name
                    Ini_Font_Size = Val(.Print_Head_BillDate(.FontSize))
                    If Ini_Font_Size <= 0 Then Ini_Font_Size = 8
                    Ini_Font_Bold = IIf(Val(.Print_Head_BillDate(.FontBold)) = 0, False, True)
                    Fontstyle_P = FontStyle.Regular
                    If Ini_Font_Bold = True Then Fontstyle_P = FontStyle.Bold

                    strFont_H = New Font(Ini_Font_Name, Ini_Font_Size, Fontstyle_P)
                End If
            End With
            e.Graphics.DrawRectangle(pen, rect1)
            e.Graphics.DrawString(Title, strFont_H, Brushes.Black, rect1, StrfmtCT)


            Title = "Time"
            rect1 = New Rectangle(rect1.Left + rect1.Width, y1, x_Pos * 0.23, Inc)
            pen.Color = Color.LightGray
            e.Graphics.FillRectangle(pen.Brush, rect1)
            pen.Color = Color.Black
            e.Graphics.DrawRectangle(pen, rect1)
            e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtCT)

            Title = Format(Dv_Head(0)("Bill_Time"), "hh:mm:ss tt")
            rect1 = New Rectangle(rect1.Left + rect1.Width, y1, x_Pos * 0.26, Inc)
            pen.Color = Color.Gray

            With Sales_Print_Ini
                strFont_H = strFont_P
                If Val(.Print_Head_BillTime(.Print)) = 1 Then
                    Ini_Font_Name = .Print_Head_BillTime(.FontName)
                    If Ini_Font_Name = String.Empty Then Ini_Font_Name = Def_Font_Name
                    Ini_Font_Size = Val(.Print_Head_BillTime(.FontSize))
                    If Ini_Font_Size <= 0 Then Ini_Font_Size = 8
                    Ini_Font_Bold = IIf(Val(.Print_Head_BillTime(.FontBold)) = 0, False, True)
                    Fontstyle_P = FontStyle.Regular
                    If Ini_Font_Bold = True Then Fontstyle_P = FontStyle.Bold

                    strFont_H = New Font(Ini_Font_Name, Ini_Font_Size, Fontstyle_P)
                End If
            End With

            e.Graphics.DrawRectangle(pen, rect1)
            e.Graphics.DrawString(Title, strFont_H, Brushes.Black, rect1, StrfmtCT)


            'Cashier
            y1 = rect1.Top + rect1.Height
            Title = "Cashier"
            ' The cashier row sits directly under the date row with no gap, and uses the same
            ' four-cell split.
            rect1 = New Rectangle(x1 + 0, y1, x_Pos * 0.21, Inc)
            pen.Color = Color.LightGray
            e.Graphics.FillRectangle(pen.Brush, rect1)
            pen.Color = Color.Black
            e.Graphics.DrawRectangle(pen, rect1)
            e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtCT)

            ' The cashier shown is the current Login_Id, not a column from the bill heading.
            Title = Login_Id

            rect1 = New Rectangle(rect1.Left + rect1.Width, y1, x_Pos * 0.3, Inc)
            pen.Color = Color.Gray

            With Sales_Print_Ini
                strFont_H = strFont_P
                If Val(.Print_Head_Cashier(.Print)) = 1 Then
                    Ini_Font_Name = .Print_Head_Cashier(.FontName)
                    If Ini_Font_Name = String.Empty Then Ini_Font_Name = Def_Font_Name
                    Ini_Font_Size = Val(.Print_Head_Cashier(.FontSize))
                    If Ini_Font_Size <= 0 Then Ini_Font_Size = 8
                    Ini_Font_Bold = IIf(Val(.Print_Head_Cashier(.FontBold)) = 0, False, True)
                    Fontstyle_P = FontStyle.Regular
                    If Ini_Font_Bold = True Then Fontstyle_P = FontStyle.Bold

                    strFont_H = New Font(Ini_Font_Name, Ini_Font_Size, Fontstyle_P)
                End If
            End With
            e.Graphics.DrawRectangle(pen, rect1)
            e.Graphics.DrawString(Title, strFont_H, Brushes.Black, rect1, StrfmtCT)

            Title = "Counter"
            rect1 = New Rectangle(rect1.Left + rect1.Width, y1, x_Pos * 0.23, Inc)
            pen.Color = Color.LightGray
            e.Graphics.FillRectangle(pen.Brush, rect1)
            pen.Color = Color.Black
            e.Graphics.DrawRectangle(pen, rect1)
            e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtCT)

            Title = Trim(Dv_Head(0)("Ctr_Code").ToString)

            rect1 = New Rectangle(rect1.Left + rect1.Width, y1, x_Pos * 0.26, Inc)
            pen.Color = Color.Gray
            With Sales_Print_Ini
                strFont_H = strFont_P
                If Val(.Print_Head_Counter(.Print)) = 1 Then
                    Ini_Font_Name = .Print_Head_Counter(.FontName)
                    If Ini_Font_Name = String.Empty Then Ini_Font_Name = Def_Font_Name
                    Ini_Font_Size = Val(.Print_Head_Counter(.FontSize))
                    If Ini_Font_Size <= 0 Then Ini_Font_Size = 8
                    Ini_Font_Bold = IIf(Val(.Print_Head_Counter(.FontBold)) = 0, False, True)
                    Fontstyle_P = FontStyle.Regular
                    If Ini_Font_Bold = True Then Fontstyle_P = FontStyle.Bold

                    strFont_H = New Font(Ini_Font_Name, Ini_Font_Size, Fontstyle_P)
                End If
            End With
            e.Graphics.DrawRectangle(pen, rect1)
            e.Graphics.DrawString(Title, strFont_H, Brushes.Black, rect1, StrfmtCT)


            'Item Listing Heading 
            y1 = rect1.Top + rect1.Height + 10
            ' The item heading row sits 10 units below the cashier row. It is filled light grey
            ' across the full width, and its labels use 9-point bold.
            rect1 = New Rectangle(x1, y1, x_Pos, Inc)

            pen.Color = Color.LightGray
            e.Graphics.FillRectangle(pen.Brush, rect1)
            pen.Color = Color.Gray
            e.Graphics.DrawRectangle(pen, rect1)
            strFont_P = New Font(Def_Font_Name, 9, FontStyle.Bold)


            If Monitor_Log Then
                Call MonitorLog_Write(Format(Date.Now, "dd/MM/yyyy HH:mm") & " : Print Heading Completed")
                Call MonitorLog_Write(Format(Date.Now, "dd/MM/yyyy HH:mm") & " : Print Detail Started ...")
            End If

            Title = "Description"

            ' Two column layouts. With MRP printing on, the columns are HSN 10%, description 35%,
            ' MRP 10%, rate 10%, GST 10%, quantity 11% and amount 14%. Without it they are HSN
            ' 12%, description 36%, quantity 12%, rate 14%, GST 10% and amount 16%. Both add up to
            ' 100%. The item loop rebuilds the same rectangles for every row.
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then
                rect2 = New Rectangle(x1 + 0, y1, x_Pos * 0.1, Inc) 'Sno
                rect4 = New Rectangle(rect2.Left + rect2.Width, rect2.Top, x_Pos * 0.35, Inc) 'Desc
                rect3 = New Rectangle(rect4.Left + rect4.Width, rect4.Top, x_Pos * 0.1, Inc) 'MRP
                rect5 = New Rectangle(rect3.Left + rect3.Width, rect3.Top, x_Pos * 0.1, Inc) 'Rate
                rect7 = New Rectangle(rect5.Left + rect5.Width, rect5.Top, x_Pos * 0.1, Inc) 'GST
                rect6 = New Rectangle(rect7.Left + rect7.Width, rect7.Top, x_Pos * 0.11, Inc) 'Qty
                rect8 = New Rectangle(rect6.Left + rect6.Width, rect6.Top, x_Pos * 0.14, Inc)  'Amt
            Else
                rect2 = New Rectangle(x1 + 0, y1, x_Pos * 0.12, Inc) 'Sno
                rect4 = New Rectangle(rect2.Left + rect2.Width, rect2.Top, x_Pos * 0.36, Inc) 'Desc
                rect6 = New Rectangle(rect4.Left + rect4.Width, rect4.Top, x_Pos * 0.12, Inc) 'Qty
                rect5 = New Rectangle(rect6.Left + rect6.Width, rect6.Top, x_Pos * 0.14, Inc) 'Rate
                rect7 = New Rectangle(rect5.Left + rect5.Width, rect5.Top, x_Pos * 0.1, Inc) 'GST
                rect8 = New Rectangle(rect7.Left + rect7.Width, rect7.Top, x_Pos * 0.16, Inc) 'amt

            End If

            With Sales_Print_Ini
                ' Configured left and width values replace the description, rate, MRP, quantity
                ' and amount columns of this heading row only. The item rows recompute their
                ' columns from the fractions above. The HSN and GST columns have no override.
                If Val(.Print_Item_Desc(.Print)) = 1 Then rect4 = New Rectangle(Val(.Print_Item_Desc(.Left)), y1, Val(.Print_Item_Desc(.Width)), Inc)
                If Val(.Print_Item_Rate(.Print)) = 1 Then rect5 = New Rectangle(Val(.Print_Item_Rate(.Left)), y1, Val(.Print_Item_Rate(.Width)), Inc)
                If Val(.Print_Item_MRP(.Print)) = 1 Then rect3 = New Rectangle(Val(.Print_Item_MRP(.Left)), y1, Val(.Print_Item_MRP(.Width)), Inc)
                If Val(.Print_Item_Qty(.Print)) = 1 Then rect6 = New Rectangle(Val(.Print_Item_Qty(.Left)), y1, Val(.Print_Item_Qty(.Width)), Inc)
                If Val(.Print_Item_Amt(.Print)) = 1 Then rect8 = New Rectangle(Val(.Print_Item_Amt(.Left)), y1, Val(.Print_Item_Amt(.Width)), Inc)
            End With

            e.Graphics.DrawString("Description", strFont_P, Brushes.Black, rect4, StrfmtCT)
            e.Graphics.DrawString("Rate", strFont_P, Brushes.Black, rect5, StrfmtLT)
            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then
                e.Graphics.DrawString("MRP", strFont_P, Brushes.Black, rect3, StrfmtLT)
            End If
            ' The first column, whose rectangle is named for a serial number, carries the HSN code
            ' both in the heading and in each item row.
            e.Graphics.DrawString("HSN", strFont_P, Brushes.Black, rect2, StrfmtCT)
            e.Graphics.DrawString("Qty", strFont_P, Brushes.Black, rect6, StrfmtLT)
            e.Graphics.DrawString("Amt", strFont_P, Brushes.Black, rect8, StrfmtLT)
            e.Graphics.DrawString("GST", strFont_P, Brushes.Black, rect7, StrfmtLT)

            ' The outline around the item grid starts with zero height at the bottom of the
            ' heading row. It gets its real height only after the loop, once the last row's
            ' position is known.
            BoxAround = New Rectangle(rect2.Left, rect2.Top + rect2.Height, x_Pos, 0)


            'Bill summary 
            Cn = 0

            ' A DBNull or blank column turns into an empty string and Val reads that as 0, so a
            ' missing total prints as zero. Every later Val(... & "") read in this method relies
            ' on the same rule.
            bill_total_amt = Val(Dv_Head(0)("Bill_Basic_Amt").ToString & "")
            bill_total_net_amt = Val(Dv_Head(0)("Bill_Net_Amt").ToString & "")
            bill_disc_amt = Val(Dv_Head(0)("Bill_Item_Disc_Amt").ToString & "")
            bill_cash_disc1_perc = Val(Dv_Head(0)("Bill_Cash_Disc1_Perc").ToString & "")
            bill_cash_disc1_amt = Val(Dv_Head(0)("Bill_Cash_Disc1_Amt").ToString & "")
            bill_Item_Disc2_amt = Val(Dv_Head(0)("Bill_Item_Disc2_Amt").ToString & "")
            bill_cash_disc2_perc = Val(Dv_Head(0)("Bill_Cash_Disc2_Perc").ToString & "")
            bill_cash_disc2_amt = Val(Dv_Head(0)("Bill_Cash_Disc2_Amt").ToString & "")
            bill_Exch_Amt = Val(Dv_Head(0)("Bill_Exchange_amt").ToString & "")
            bill_vat_amt = Val(Dv_Head(0)("Bill_Vat_Amt").ToString & "")
            bill_cess_amt = Val(Dv_Head(0)("Bill_OthCess_Amt").ToString & "")

            bill_SrvChrg_Amount = Val(Dv_Head(0)("Bill_Paym_SrvChrg_Amt").ToString & "")
            bill_TCS_Amount = Val(Dv_Head(0)("Bill_TCS_Amt").ToString & "")
            bill_Packing_Amount = Val(Dv_Head(0)("Bill_Packing_Amt").ToString & "")
            bill_Freight_Amount = Val(Dv_Head(0)("Bill_Freight_Amt").ToString & "")
            bill_Price_Diff_Amount = Val(Dv_Head(0)("Bill_Price_DiffAmt").ToString & "")
            bill_Round_off_Amount = Val(Dv_Head(0)("Bill_Round_Off_Amt").ToString & "")
            bill_Redeem_disc_amount = Val(Dv_Head(0)("Bill_Redeem_Dis_amt").ToString & "")

            bill_Paym_Tendr_Amt = Val(Dv_Head(0)("Bill_Paym_Cash_Tender").ToString & "")
            bill_Paym_Retrn_Amt = Val(Dv_Head(0)("Bill_Paym_Cash_Return").ToString & "")
            Bill_Total_Qty = Val(Dv_Head(0)("Bill_Total_Qty").ToString & "")

            strFont_P = New Font(Def_Font_Name, 8, FontStyle.Regular)

            ' Item rows use the configured line height instead of the 20-unit heading height.
            Inc = Sales_Print_Ini.LineItemHeight 'Get Line Height
            ' The "You have Saved" figure starts with both cash discounts. The item loop then adds
            ' each drawn row's MRP saving to it.
            bill_you_save_amt = bill_cash_disc1_amt + bill_cash_disc2_amt 'CashDisc1 + CashDisc2
            ' All column fonts are the same 8-point regular font object. Free-item rows build bold
            ' copies from these fonts' name and size, so they never change the shared font.
            Dim strFont_Des = strFont_P
            Dim strFont_Rate = strFont_P
            Dim strFont_MRP = strFont_P
            Dim strFont_Qty = strFont_P
            Dim strFont_Amt = strFont_P
            Dim strFont_Free = strFont_P

            Dim AR As Integer

            For AR = 0 To Dv_Dtl.Count - 1

                ' A row with any void quantity is skipped completely. It is not drawn, not counted
                ' in Cn and not added to any buffer or total.
                If Val(Dv_Dtl(AR)("Bill_Void_Qty").ToString & "") = 0 Then


                    Item_Code = Val(Dv_Dtl(AR)("Bill_Item_Code").ToString & "")
                    Item_Name = Trim(Dv_Dtl(AR)("Bill_Item_Name").ToString & "").ToUpper

                    Bil_Qty = Val(Dv_Dtl(AR)("Bill_Qty").ToString & "")
                    Bil_Free_Qty = Val(Dv_Dtl(AR)("Bill_Free_Qty").ToString & "")

                    Bil_Selling_Rate = Val(Dv_Dtl(AR)("Bill_Selling").ToString & "")
                    Bil_MRP = Val(Dv_Dtl(AR)("Bill_Mrp").ToString & "")

                    Bil_Disc_perc = Val(Dv_Dtl(AR)("Bill_Item_Disc_Perc").ToString & "")
                    Bil_disc_amt = Val(Dv_Dtl(AR)("Bill_Item_Disc_Amt").ToString & "")
                    Bil_Disc2_amt = Val(Dv_Dtl(AR)("Bill_Item_Disc2_Amt").ToString & "")
                    Bil_Exch_Amt = Val(Dv_Dtl(AR)("Bill_Exchange_amt").ToString & "")

                    Bill_basic_amt = Val(Dv_Dtl(AR)("Bill_Basic_Amt").ToString & "")
                    Bil_Net_Amt = Val(Dv_Dtl(AR)("Bill_Net_Amt").ToString & "")
                    Bil_Vat_Amt = Val(Dv_Dtl(AR)("Bill_Vat_Amt").ToString & "")
                    Bil_GST_Rate = Val(Dv_Dtl(AR)("Bill_Vat_Perc").ToString & "")

                    Bil_CustOff = Trim(Dv_Dtl(AR)("Bill_Cust_Offer").ToString & "")
                    bill_vat_perc = Val(Dv_Dtl(AR)("Bill_Vat_Perc").ToString & "")

                    ' Looks up the item master row by item code, and only a non-negative index is
                    ' treated as a match. The resets on the next line clear decimals, reminder
                    ' settings, regional name and HSN, so an item with no master row does not show
                    ' the previous row's values.
                    i = Dv_Item.Find(Item_Code)
                    deciLen = 0 : Item_is_remind = 0 : Item_remind_qty = 0
                    Str_Item_Lang = String.Empty
                    Hsn = String.Empty
                    If i >= 0 Then
                        deciLen = Val(Dv_Item(i)("item_decimal").ToString & "")
                        Item_is_remind = Val(Dv_Item(i)("item_is_remind").ToString & "")
                        Item_remind_qty = Val(Dv_Item(i)("item_remind_qty").ToString & "")
                        Hsn = Trim(Dv_Item(i)("Item_Gst_HSN").ToString & "").ToUpper
                        ' The regional short name replaces the printed name only when the item ID
                        ' is not "0", a regional font family is set in Prop_Regional_Langauge, and
                        ' the short name is not blank.
                        If Trim(Dv_Item(i)("Item_ID").ToString & "") <> "0" And Prop_Regional_Langauge <> String.Empty And Trim(Dv_Item(i)("item_lngShort_Name").ToString & "") <> "" Then Str_Item_Lang = Trim(Dv_Item(i)("item_lngShort_Name").ToString & "")
                    End If

                    ' An MRP below the selling rate, or missing, is raised to the selling rate, so
                    ' the saving added for this row is never negative. For example, MRP 0 with
                    ' rate 50 and quantity 2 adds 0 instead of -100.
                    If Bil_MRP < Bil_Selling_Rate Then Bil_MRP = Bil_Selling_Rate

                    Del_Qty_Bill = 0

                    ' Delivery detail rows are matched on the bill line's serial number.
                    ' Formatting the delivered quantity to the item's decimals and assigning it
                    ' back to a Double rounds it, so 1.234 with two decimals becomes 1.23.
                    If Dv_DelivDtl.Count > 0 Then
                        i = Dv_DelivDtl.Find(Val(Dv_Dtl(AR)("Bill_sno").ToString & ""))
                        If i >= 0 Then
                            Del_Qty_Bill = Dv_DelivDtl(i)("Deliv_Qty").ToString
                            Del_Qty_Bill = Format(Del_Qty_Bill, IIf(deciLen = 0, "#0", "#0." & New String("0", deciLen)))
                            If Str_Deliv <> String.Empty Then Str_Deliv = Str_Deliv & vbCrLf
                            ' The delivered-item line holds the name cut and padded to 18
                            ' characters, the rate padded to 7 and the quantity padded to 7. The
                            ' Home Delivery block reads these fields back by position.
                            Str_Deliv = Str_Deliv & LSet(Mid(Item_Name, 1, 18), 18) & "-+-" & Format(Bil_Selling_Rate, Format_AmtWithPaise).PadLeft(7) & "-+-" & RSet(Format(Del_Qty_Bill, IIf(deciLen = 0, "#0", "#0." & New String("0", deciLen))), 7)
                        End If
                    End If

                    ' Cn goes up before the quantity test, so rows that are not drawn in the grid
                    ' still count toward the serial numbers and the "Items" total.
                    Cn = Cn + 1

                    ' Only rows with a positive billed or free quantity are drawn. Every other
                    ' non-voided row goes to the Str_ItemList branch below.
                    If Bil_Qty > 0 Or Bil_Free_Qty > 0 Then
                        FQty = Format(Bil_Qty, IIf(deciLen = 0, "#0", "#0." & New String("0", deciLen)))
                        If deciLen > Item_decimal Then Item_decimal = deciLen

                        Title = LSet(Mid(Item_Name, 1, x_Pos - 22), x_Pos - 22) &
                                RSet(Format(Bil_Selling_Rate, Format_AmtWithPaise), 7) &
                                RSet(FQty, 7) & RSet(Format(Bill_basic_amt, Format_AmtWithPaise), 8)

                        ' Each row starts at the bottom of the previous row's first cell, and the
                        ' first row starts under the heading. For example, a heading at 200 that
                        ' is 20 tall puts row one at 220, and with LineItemHeight 16 row two
                        ' starts at 236.
                        y1 = rect2.Top + rect2.Height
                        ' A dotted grey rule goes above every counted row after the first. The pen
                        ' keeps the Dot style until the totals section sets it back to Solid.
                        If Cn > 1 Then
                            pen.Color = Color.Gray
                            pen.DashStyle = Drawing2D.DashStyle.Dot
                            e.Graphics.DrawLine(pen, x1, y1, x_Pos, y1)
                        End If

                        If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then
                            rect2 = New Rectangle(x1 + 0, y1, x_Pos * 0.1, Inc) 'Sno
                            rect4 = New Rectangle(rect2.Left + rect2.Width, rect2.Top, x_Pos * 0.35, Inc) 'Desc
                            rect3 = New Rectangle(rect4.Left + rect4.Width, rect4.Top, x_Pos * 0.1, Inc) 'MRP
                            rect5 = New Rectangle(rect3.Left + rect3.Width, rect3.Top, x_Pos * 0.1, Inc) 'Rate
                            rect7 = New Rectangle(rect5.Left + rect5.Width, rect5.Top, x_Pos * 0.1, Inc) 'GST
                            rect6 = New Rectangle(rect7.Left + rect7.Width, rect7.Top, x_Pos * 0.11, Inc) 'Qty
                            rect8 = New Rectangle(rect6.Left + rect6.Width, rect6.Top, x_Pos * 0.14, Inc)  'Amt
                        Else
                            rect2 = New Rectangle(x1 + 0, y1, x_Pos * 0.12, Inc) 'Sno
                            rect4 = New Rectangle(rect2.Left + rect2.Width, rect2.Top, x_Pos * 0.36, Inc) 'Desc
                            rect6 = New Rectangle(rect4.Left + rect4.Width, rect4.Top, x_Pos * 0.12, Inc) 'Qty
                            rect5 = New Rectangle(rect6.Left + rect6.Width, rect6.Top, x_Pos * 0.14, Inc) 'Rate
                            rect7 = New Rectangle(rect5.Left + rect5.Width, rect5.Top, x_Pos * 0.1, Inc) 'GST
                            rect8 = New Rectangle(rect7.Left + rect7.Width, rect7.Top, x_Pos * 0.16, Inc) 'amt
                        End If

                        ' A normal row prints HSN, name, rate, MRP (when on), GST rate, quantity
                        ' and basic amount. A row that has both billed and free quantity is drawn
                        ' here, and its free quantity is not shown.
                        If Bil_Qty > 0 Then
                            e.Graphics.DrawString(Hsn, strFont_P, Brushes.Black, rect2, StrfmtCT)
                            If Str_Item_Lang <> "" Then
                                Draw_With_Temp_Font(e.Graphics, Str_Item_Lang, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, strFont_P.Style), Brushes.Black, rect4, StrfmtCT)
                            Else
                                e.Graphics.DrawString(Item_Name, strFont_Des, Brushes.Black, rect4, StrfmtCT)
                            End If
                            e.Graphics.DrawString(Format(Bil_Selling_Rate, Format_AmtWithPaise), strFont_Rate, Brushes.Black, rect5, StrfmtLT)
                            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then
                                e.Graphics.DrawString(Format(Bil_MRP, Format_AmtWithPaise), strFont_MRP, Brushes.Black, rect3, StrfmtLT)
                            End If
                            ' The GST rate is drawn straight from the Double, so it uses the
                            ' default number text, for example 18 or 2.5, rather than the amount
                            ' format used in the other columns.
                            e.Graphics.DrawString(bill_vat_perc, strFont_P, Brushes.Black, rect7, StrfmtLT)
                            e.Graphics.DrawString(FQty, strFont_Qty, Brushes.Black, rect6, StrfmtLT)

                            e.Graphics.DrawString(Format(Bill_basic_amt, Format_AmtWithPaise), strFont_Amt, Brushes.Black, rect8, StrfmtLT)
                            ' Adds this row's saving against MRP. With MRP 60, rate 50 and
                            ' quantity 2, the total grows by 20.
                            bill_you_save_amt = bill_you_save_amt + ((Bil_MRP - Bil_Selling_Rate) * Bil_Qty)

                        ElseIf Bil_Free_Qty > 0 And Bil_Qty = 0 Then
                            e.Graphics.DrawString(Hsn, strFont_P, Brushes.Black, rect2, StrfmtCT)

                            FQty = Format(Bil_Free_Qty, IIf(deciLen = 0, "#0", "#0." & New String("0", deciLen)))
                            If Str_Item_Lang <> "" Then
                                Draw_With_Temp_Font(e.Graphics, Str_Item_Lang, New Font(Prop_Regional_Langauge, Sales_Print_Ini.Language_Font_Size, FontStyle.Bold), Brushes.Black, rect4, StrfmtCT)
                            Else
                                Draw_With_Temp_Font(e.Graphics, Item_Name, New Font(strFont_Des.Name, strFont_Des.Size, FontStyle.Bold), Brushes.Black, rect4, StrfmtCT)
                            End If
                            Draw_With_Temp_Font(e.Graphics, Format(Bil_Selling_Rate, Format_AmtWithPaise), New Font(strFont_Rate.Name, strFont_Rate.Size, FontStyle.Bold), Brushes.Black, rect5, StrfmtLT)
                            If Val(Config_Var_Print_MRP_Bill_Value) = 1 Then
                                Draw_With_Temp_Font(e.Graphics, Format(Bil_MRP, Format_AmtWithPaise), New Font(strFont_MRP.Name, strFont_MRP.Size, FontStyle.Bold), Brushes.Black, rect3, StrfmtLT)
                            End If
                            e.Graphics.DrawString(bill_vat_perc, strFont_P, Brushes.Black, rect7, StrfmtLT)
                            Draw_With_Temp_Font(e.Graphics, FQty, New Font(strFont_Qty.Name, strFont_Qty.Size, FontStyle.Bold), Brushes.Black, rect6, StrfmtLT)
                            Draw_With_Temp_Font(e.Graphics, "Free", New Font(strFont_Free.Name, strFont_Free.Size + 1, FontStyle.Bold), Brushes.Black, rect8, StrfmtLT)

                        End If

                        ' The customer offer line holds Cn padded to 5 characters as its serial,
                        ' the offer text cut to 20 characters, and the billed quantity padded to
                        ' 7.
                        If Bil_CustOff <> String.Empty Then
                            If Str_Pass_Item <> String.Empty Then Str_Pass_Item = Str_Pass_Item & vbCrLf
                            Str_Pass_Item = Str_Pass_Item & LSet(Cn, 5) & "-+-" & Mid(Bil_CustOff, 1, 20) & "-+-" & RSet(Format(Bil_Qty, IIf(deciLen = 0, "#0", "#0." & New String("0", deciLen))), 7)
                        End If
                        ' An item with reminders enabled joins the pass item list when the billed
                        ' quantity is greater than its reminder quantity. For example, a reminder
                        ' quantity of 2 with 3 billed lists the row and adds its net amount, say
                        ' 90, to Pass_Amount.
                        If Val(Item_is_remind) > 0 And Val(Item_remind_qty) < Val(Bil_Qty) Then
                            FQty = Format(Val(Bil_Qty), IIf(deciLen = 0, "#0", "#0." & New String("0", deciLen)))
                            If Str_Pass_Item_PBill <> String.Empty Then Str_Pass_Item_PBill = Str_Pass_Item_PBill & vbCrLf
                            Str_Pass_Item_PBill = Str_Pass_Item_PBill & LSet(Mid(Item_Name, 1, 18), 18) & "-+-" & RSet(FQty, 7) & "-+-" & Format(Bil_Net_Amt, Format_AmtWithPaise).PadLeft(7)
                            Pass_Amount = Val(Pass_Amount) + Val(Bil_Net_Amt)
                        End If
                    Else
                        ' Rows with no positive quantity are written out as text: name, rate,
                        ' quantity and amount. Item discount and second discount each get an extra
                        ' "Discount" or "Off Disc" line with zero rate and quantity.
                        FQty = Format(Bil_Qty, IIf(deciLen = 0, "#0", "#0." & New String("0", deciLen)))
                        If Str_ItemList <> String.Empty Then Str_ItemList = Str_ItemList & vbCrLf
                        Str_ItemList = Str_ItemList & LSet(Mid(Item_Name, 1, 18), 18) & "-+-" & RSet(Format(Bil_Selling_Rate, Format_AmtWithPaise), 7) & "-+-" & RSet(FQty, 7) & "-+-" & RSet(Format(Bill_basic_amt, Format_AmtWithPaise), 8)
                        If Bil_disc_amt <> 0 Then
                            Str_ItemList = Str_ItemList & vbCrLf & "Discount-+-0-+-0-+-" & RSet(Format(Bil_disc_amt, Format_AmtWithPaise), 8)
                        End If
                        If Bil_Disc2_amt <> 0 Then
                            Str_ItemList = Str_ItemList & vbCrLf & "Off Disc-+-0-+-0-+-" & RSet(Format(Bil_Disc2_amt, Format_AmtWithPaise), 8)
                        End If
                        bill_ItemList_Amt = bill_ItemList_Amt + Bill_basic_amt
                    End If
                    bill_Item_Total_Amt = bill_Item_Total_Amt + Bill_basic_amt
                    bill_Total_Disc_amt = bill_Total_Disc_amt + Bil_disc_amt + Bil_Disc2_amt

                End If
            Next

            ' Stretches the grid outline down to the bottom of the last row's amount cell. If no
            ' row was drawn, that cell is still the heading's amount cell, and the height comes
            ' out as 0.
            BoxAround = New Rectangle(BoxAround.Left, BoxAround.Top, BoxAround.Width, rect8.Top + rect8.Height - BoxAround.Top)
            e.Graphics.DrawRectangle(Pens.Gray, BoxAround)
            ' The footer starts 3 units below the grid outline.
            y1 = BoxAround.Top + BoxAround.Height + 3

            If Monitor_Log Then
                Call MonitorLog_Write(Format(Date.Now, "dd/MM/yyyy HH:mm") & " : Print Detail Completed")
                Call MonitorLog_Write(Format(Date.Now, "dd/MM/yyyy HH:mm") & " : Print Footer Started...")
            End If


            If Monitor_Log Then Call MonitorLog_Write(Format(Date.Now, "dd/MM/yyyy HH:mm") & " : Print Footer Total amount Started...")

            ' Totals use 15-unit rows. The "E & O.E." note shares the first row with the total and
            ' is left-aligned. The "#Incl Gst" part is dropped when VAT details are off.
            Inc = 15
            rect1 = New Rectangle(x1, y1, x_Pos, Inc)
            Title = "E & O.E., #Incl Gst"
            If Prop_Print_Vat_Details = False Then Title = "E & O.E."
            e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtCT)

            ' The totals column is the last amount column widened 5 units to the left. For
            ' example, an amount column at 258 that is 42 wide gives 253 and 47. Every adjustment
            ' line below reuses this left edge and width.
            rect8 = New Rectangle(rect8.Left - 5, y1, rect8.Width + 5, Inc)
            Title = RSet(Format(bill_total_amt, Format_AmtWithPaise), 12)

            strFont_P = New Font(Def_Font_Name, 8, FontStyle.Bold)
            e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect8, StrfmtLT)


            ' Each total line has a 100-unit label box just left of the value, right-aligned so
            ' the label ends where the value column begins.
            rect1 = New Rectangle(rect8.Left - 100, y1, 100, Inc)
            strFont_P = New Font(Def_Font_Name, 8, FontStyle.Regular)
            Title = "Total : "
            e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtLT)
            ' Each adjustment gets its own row only when it is non-zero, always in this order:
            ' service charge, TCS, packing, freight, price difference, item discount, second item
            ' discount, cash discount, offer discount, exchange, loyalty redemption, round off.
            ' The "#####.00" format drops the leading zero, so 0.5 prints as ".50".
            If Val(bill_SrvChrg_Amount) <> 0 Then
                y1 = y1 + Inc
                rect8 = New Rectangle(rect8.Left, y1, rect8.Width, Inc)
                Title = RSet(Format(bill_SrvChrg_Amount, "#####.00"), 10)
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect8, StrfmtLT)

                rect1 = New Rectangle(rect8.Left - 100, y1, 100, Inc)
                Title = "(+) SrvChrg  :"
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtLT)
            End If

            If Val(bill_TCS_Amount) <> 0 Then
                y1 = y1 + Inc
                rect8 = New Rectangle(rect8.Left, y1, rect8.Width, Inc)
                Title = RSet(Format(bill_TCS_Amount, "#####.00"), 10)
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect8, StrfmtLT)

                rect1 = New Rectangle(rect8.Left - 100, y1, 100, Inc)
                Title = "(+) TCS      :"
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtLT)
            End If


            If Val(bill_Packing_Amount) <> 0 Then
                y1 = y1 + Inc
                rect8 = New Rectangle(rect8.Left, y1, rect8.Width, Inc)
                Title = RSet(Format(bill_Packing_Amount, "#####.00"), 10)
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect8, StrfmtLT)

                rect1 = New Rectangle(rect8.Left - 100, y1, 100, Inc)
                Title = "(+) Packing  :"
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtLT)
            End If

            If Val(bill_Freight_Amount) <> 0 Then
                y1 = y1 + Inc
                rect8 = New Rectangle(rect8.Left, y1, rect8.Width, Inc)
                Title = RSet(Format(bill_Freight_Amount, "#####.00"), 10)
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect8, StrfmtLT)

                rect1 = New Rectangle(rect8.Left - 100, y1, 100, Inc)
                Title = "(+) Freight  :"
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtLT)
            End If

            If Val(bill_Price_Diff_Amount) <> 0 Then
                y1 = y1 + Inc
                rect8 = New Rectangle(rect8.Left, y1, rect8.Width, Inc)
                Title = RSet(Format(bill_Price_Diff_Amount, "#####.00"), 10)
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect8, StrfmtLT)

                rect1 = New Rectangle(rect8.Left - 100, y1, 100, Inc)
                Title = "(+) Price Dif:"
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtLT)
            End If

            ' Deduction lines are labelled "(-)", but the value is printed as stored, with no sign
            ' change.
            If Val(bill_disc_amt) <> 0 Then
                y1 = y1 + Inc
                rect8 = New Rectangle(rect8.Left, y1, rect8.Width, Inc)
                Title = RSet(Format(bill_disc_amt, "#####.00"), 10)
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect8, StrfmtLT)


                rect1 = New Rectangle(rect8.Left - 100, y1, 100, Inc)
                Title = "(-) Item Dis :"
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtLT)
            End If

            If Val(bill_Item_Disc2_amt) <> 0 Then
                y1 = y1 + Inc
                rect8 = New Rectangle(rect8.Left, y1, rect8.Width, Inc)
                Title = RSet(Format(bill_Item_Disc2_amt, "#####.00"), 10)
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect8, StrfmtLT)

                rect1 = New Rectangle(rect8.Left - 100, y1, 100, Inc)
                Title = "(-) I.Off Dis:"
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtLT)
            End If
            If Val(bill_cash_disc1_amt) <> 0 Then

                y1 = y1 + Inc
                rect8 = New Rectangle(rect8.Left, y1, rect8.Width, Inc)
                Title = RSet(Format(bill_cash_disc1_amt, "#####.00"), 10)
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect8, StrfmtLT)

                rect1 = New Rectangle(rect8.Left - 100, y1, 100, Inc)
                Title = "(-) Cash Dis :"
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtLT)
            End If
            If Val(bill_cash_disc2_amt) <> 0 Then

                y1 = y1 + Inc
                rect8 = New Rectangle(rect8.Left, y1, rect8.Width, Inc)
                Title = RSet(Format(bill_cash_disc2_amt, "#####.00"), 10)
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect8, StrfmtLT)

                rect1 = New Rectangle(rect8.Left - 100, y1, 100, Inc)
                Title = "(-) Offr Dis :"
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtLT)

            End If
            If Val(bill_Exch_Amt) <> 0 Then

                y1 = y1 + Inc
                rect8 = New Rectangle(rect8.Left, y1, rect8.Width, Inc)
                Title = RSet(Format(bill_Exch_Amt, "#####.00"), 10)
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect8, StrfmtLT)

                rect1 = New Rectangle(rect8.Left - 100, y1, 100, Inc)
                Title = "(-) Exchange :"
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtLT)

            End If
            If Val(bill_Redeem_disc_amount) <> 0 Then
                y1 = y1 + Inc
                rect8 = New Rectangle(rect8.Left, y1, rect8.Width, Inc)
                Title = RSet(Format(bill_Redeem_disc_amount, "#####.00"), 10)
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect8, StrfmtLT)

                rect1 = New Rectangle(rect8.Left - 100, y1, 100, Inc)
                Title = "(-) Loya Dis :"
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtLT)
            End If

            ' Round off is printed with its own sign, so a negative adjustment shows a minus in
            ' the value.
            If Val(bill_Round_off_Amount) <> 0 Then
                y1 = y1 + Inc
                rect8 = New Rectangle(rect8.Left, y1, rect8.Width, Inc)
                Title = RSet(Format(bill_Round_off_Amount, "#####.00"), 10)
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect8, StrfmtLT)

                rect1 = New Rectangle(rect8.Left - 100, y1, 100, Inc)
                Title = "Round Off:"
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtLT)
            End If

            'Set Total  Quantity 
            If Bill_Total_Qty <> 0 Then
                y1 = y1 + Inc
                ' The quantity box is 40% of the width and two rows tall. With a width of 300 and
                ' Inc 15 that is 120 by 30. The label takes 60% of the box and the value the other
                ' 40%.
                rect1 = New Rectangle(x1, y1, x_Pos * 0.4, Inc * 2)
                pen.Color = Color.Gray

                pen.DashStyle = Drawing2D.DashStyle.Solid
                e.Graphics.DrawRectangle(pen, rect1)


                ' The total quantity uses the largest decimal count among drawn items. For
                ' example, 5.5 with three decimals prints as 5.500.
                FQty = Format(Bill_Total_Qty, IIf(Item_decimal = 0, "#0", "#0." & New String("0", Item_decimal)))
                Title = "Qty : "

                rect4 = New Rectangle(x1, y1, x_Pos * 0.4 * 0.6, Inc)
                ' Print_Tot_Qty hides only the quantity label and value. The box and the Items
                ' count are still drawn whenever the bill has a non-zero total quantity.
                If Sales_Print_Ini.Print_Tot_Qty = True Then e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect4, StrfmtCT)

                Title = FQty
                rect4 = New Rectangle(rect4.Left + rect4.Width, y1, x_Pos * 0.4 * 0.4, Inc)
                strFont_P = New Font(Def_Font_Name, 10, FontStyle.Bold)
                If Sales_Print_Ini.Print_Tot_Qty = True Then e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect4, StrfmtCT)

                strFont_P = New Font(Def_Font_Name, 8, FontStyle.Regular)

                'Total Number of Items
                Title = "Items : "
                rect4 = New Rectangle(x1, rect4.Top + rect4.Height, x_Pos * 0.4 * 0.6, Inc)
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect4, StrfmtCT)

                ' The Items count is Cn, so it includes counted rows that were not drawn in the
                ' grid.
                Title = Cn
                rect4 = New Rectangle(rect4.Left + rect4.Width, rect4.Top, x_Pos * 0.4 * 0.4, Inc)
                strFont_P = New Font(Def_Font_Name, 10, FontStyle.Bold)
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect4, StrfmtCT)
            Else
                ' When the bill's total quantity is 0, the quantity box is left out and the cursor
                ' only moves down one row.
                y1 = y1 + Inc
            End If


            ' The net total box takes the right 60% of the width, less a 5-unit gap. It starts on
            ' the same row as the quantity box, or one row below the last total line when that
            ' box is left out. Example: x_Pos 300 gives left 125 and width 175.
            rect4 = New Rectangle(x_Pos - (x_Pos * 0.6) + 5, y1, (x_Pos * 0.6) - 5, Inc * 2)

            pen.Color = Color.Gray
            pen.DashStyle = Drawing2D.DashStyle.Solid

            ' The net total defaults to 12-point bold. Unlike the heading fields, a configured
            ' size of 0 or less falls back to 12, not 8.
            strFont_P = New Font(Def_Font_Name, 12, FontStyle.Bold)
            With Sales_Print_Ini
                If Val(.Print_Bill_Net_Amt(.Print)) = 1 Then
                    Ini_Font_Name = .Print_Bill_Net_Amt(.FontName)
                    If Ini_Font_Name = String.Empty Then Ini_Font_Name = Def_Font_Name
                    Ini_Font_Size = Val(.Print_Bill_Net_Amt(.FontSize))
                    If Ini_Font_Size <= 0 Then Ini_Font_Size = 12
                    Ini_Font_Bold = IIf(Val(.Print_Bill_Net_Amt(.FontBold)) = 0, False, True)
                    Fontstyle_P = FontStyle.Regular
                    If Ini_Font_Bold = True Then Fontstyle_P = FontStyle.Bold

                    strFont_P = New Font(Ini_Font_Name, Ini_Font_Size, Fontstyle_P)
                End If
            End With
            e.Graphics.DrawRectangle(pen, rect4)

            ' The label and the amount, right-padded to 12 characters, are drawn as one
            ' right-aligned string in the net total box.
            Title = "Total : " & RSet(Format(bill_total_net_amt, Format_AmtWithPaise), 12)
            e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect4, StrfmtLT)

            If Monitor_Log Then
                Call MonitorLog_Write(Format(Date.Now, "dd/MM/yyyy HH:mm") & " : Print Footer Total amount Completed")
                Call MonitorLog_Write(Format(Date.Now, "dd/MM/yyyy HH:mm") & " : Print Footer Tender details started...")
            End If

            'Footer zone : Tender Summary
            Inc = 20

            ' Inc is now 20. The tender block starts 5 units below the bottom of the net total
            ' box.
            y1 = rect4.Top + rect4.Height + 5

            ' Payment Details appears only when tender details are on, which is the same setting
            ' that chose the payment type label in the heading.
            If Sales_Print_Ini.Print_Tender_Dtl Then

                rect1 = New Rectangle(x1 + 0, y1, x_Pos, Inc)
                pen.Color = Color.LightGray
                e.Graphics.FillRectangle(pen.Brush, rect1)
                pen.Color = Color.Gray
                e.Graphics.DrawRectangle(pen, rect1)
                strFont_P = New Font(Def_Font_Name, 10, FontStyle.Bold)
                Title = "Payment Details"
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtCT)


                y1 = rect1.Top + rect1.Height
                For AR = 0 To Dv_Paym.Count - 1

                    ' Each payment row's tender code is looked up in Dv_Tender, and that row's
                    ' Description gives the label.
                    i = Dv_Tender.Find(Dv_Paym(AR)("Bill_Paym_TenderCode").ToString)
                    Title = Dv_Tender(i)("Description").ToString

                    ' A negative payment amount gets " Return" added to its label. The amount
                    ' itself still prints with its minus sign.
                    If Val(Dv_Paym(AR)("Bill_Paym_Amount")) < 0 Then Title = Title.Trim & " Return"

                    rect4 = New Rectangle(x1, y1, x_Pos * 0.4, Inc)
                    ' The tender label is cut or padded to 13 characters and followed by a colon,
                    ' so the colons line up. For example, "CARD" becomes "CARD", nine spaces, then
                    ' ":".
                    strPrint = LSet(Mid(Title, 1, 13), 13) & ":"
                    e.Graphics.DrawString(strPrint, strFont_P, Brushes.Black, rect4, StrfmtCT)

                    rect5 = New Rectangle(rect4.Left + rect4.Width, rect4.Top, x_Pos * 0.3, Inc)
                    strPrint = RSet(Format(Val(Dv_Paym(AR)("Bill_Paym_Amount").ToString), Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(strPrint, strFont_P, Brushes.Black, rect5, StrfmtCT)
                    y1 = rect4.Top + rect4.Height
                Next

                ' Coupon denominations add a Denom, Count and Amount table under the payments, in
                ' columns of 25%, 15% and 30% of the width.
                If Dv_Coupon_Denom.Count > 0 Then
                    rect4 = New Rectangle(x1, y1, x_Pos * 0.25, Inc)
                    strPrint = "Denom"
                    e.Graphics.DrawString(strPrint, strFont_P, Brushes.Black, rect4, StrfmtLT)

                    rect5 = New Rectangle(rect4.Left + rect4.Width, rect4.Top, x_Pos * 0.15, Inc)
                    strPrint = "Count"
                    e.Graphics.DrawString(strPrint, strFont_P, Brushes.Black, rect5, StrfmtLT)

                    rect8 = New Rectangle(rect5.Left + rect5.Width, rect5.Top, x_Pos * 0.3, Inc)
                    strPrint = "Amount"
                    e.Graphics.DrawString(strPrint, strFont_P, Brushes.Black, rect8, StrfmtLT)
                    y1 = rect4.Top + rect4.Height

                    For AR = 0 To Dv_Coupon_Denom.Count - 1

                        rect4 = New Rectangle(x1, y1, x_Pos * 0.25, Inc)
                        strPrint = Format(Val(Dv_Coupon_Denom(AR)("Denom_Coupon_Rate") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(strPrint, strFont_P, Brushes.Black, rect4, StrfmtLT)

                        rect5 = New Rectangle(rect4.Left + rect4.Width, rect4.Top, x_Pos * 0.15, Inc)
                        strPrint = Val(Dv_Coupon_Denom(AR)("Denom_Coupon_Count") & "")
                        e.Graphics.DrawString(strPrint, strFont_P, Brushes.Black, rect5, StrfmtLT)

                        rect8 = New Rectangle(rect5.Left + rect5.Width, rect5.Top, x_Pos * 0.3, Inc)
                        ' The amount is the coupon rate times the count, both read through Val, so
                        ' 50 by 4 gives 200, formatted with Format_AmtWithPaise.
                        strPrint = Format(Val(Dv_Coupon_Denom(AR)("Denom_Coupon_Rate") & "") * Val(Dv_Coupon_Denom(AR)("Denom_Coupon_Count") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(strPrint, strFont_P, Brushes.Black, rect8, StrfmtLT)
                        y1 = rect4.Top + rect4.Height
                    Next
                End If
                'Box Around The contents
                BoxAround = New Rectangle(rect1.Left, rect1.Top + rect1.Height, x_Pos, rect4.Top - rect1.Top)
                ' The box starts one header height below the header's top but takes its height
                ' from the header's top. With both at Inc, it ends at the bottom of the last row
                ' drawn. For example, header at 500 and rows at 520 and 540 give a box from 520 to
                ' 560.
                e.Graphics.DrawRectangle(Pens.Gray, BoxAround)

                ' Tender and Balance lines appear only when the cash return is non-zero. Each line
                ' right-aligns its value in the last 30% of the width and puts the label 100 units
                ' to its left.
                If Val(bill_Paym_Retrn_Amt) <> 0 Then
                    rect1 = New Rectangle(x1, y1, x_Pos, Inc)

                    rect7 = New Rectangle(x_Pos - (x_Pos * 0.3), y1, x_Pos * 0.3, Inc)
                    Title = RSet(Format(bill_Paym_Tendr_Amt, Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect7, StrfmtLT)

                    rect4 = New Rectangle(rect7.Left - 100, rect7.Top, 100, Inc)
                    Title = "Tender :"
                    e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect4, StrfmtLT)

                    y1 = y1 + Inc
                    rect1 = New Rectangle(x1, y1, x_Pos, Inc)

                    rect7 = New Rectangle(x_Pos - (x_Pos * 0.3), y1, x_Pos * 0.3, Inc)
                    Title = RSet(Format(bill_Paym_Retrn_Amt, Format_AmtWithPaise), 10)
                    e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect7, StrfmtLT)

                    rect4 = New Rectangle(rect7.Left - 100, rect7.Top, 100, Inc)
                    Title = "Balance :"
                    e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect4, StrfmtLT)
                    y1 = rect7.Top + rect7.Height
                End If

                'Box Around The contents
                BoxAround = New Rectangle(BoxAround.Left, BoxAround.Top + BoxAround.Height, x_Pos, y1 - (BoxAround.Top + BoxAround.Height))
                ' A second box covers the area from the bottom of the first box down to the
                ' cursor. When no Tender or Balance lines were drawn, its height is 0.
                e.Graphics.DrawRectangle(Pens.Gray, BoxAround)
            End If

            If Monitor_Log Then
                Call MonitorLog_Write(Format(Date.Now, "dd/MM/yyyy HH:mm") & " : Print Footer Tender details Completed")
                Call MonitorLog_Write(Format(Date.Now, "dd/MM/yyyy HH:mm") & " : Print Footer Tax Summary started...")
            End If

            'Footer zone :Tax Summary

            If Prop_Print_Tax_Summary = 1 Then

                ' The tax summary needs the setting to be 1 and at least one tax row. Its five
                ' columns (Tax%, Amt, tax, SGst, CGst) take 15%, 27% and three times 17% of the
                ' width, 93% in all.
                If Dv_TaxSum.Count > 0 Then
                    y1 = y1 + Inc

                    rect1 = New Rectangle(x1 + 0, y1, x_Pos, Inc)
                    rect4 = New Rectangle(0, y1, x_Pos * 0.15, Inc)
                    rect5 = New Rectangle(rect4.Left + rect4.Width, y1, x_Pos * 0.27, Inc)
                    rect7 = New Rectangle(rect5.Left + rect5.Width, y1, x_Pos * 0.17, Inc)
                    rect8 = New Rectangle(rect7.Left + rect7.Width, y1, x_Pos * 0.17, Inc)

                    rect9 = New Rectangle(rect8.Left + rect8.Width, y1, x_Pos * 0.17, Inc)

                    strFont_P = New Font(Def_Font_Name, 8, FontStyle.Bold)
                    e.Graphics.DrawString("Tax%", strFont_P, Brushes.Black, rect4, StrfmtLT)
                    e.Graphics.DrawString("Amt", strFont_P, Brushes.Black, rect5, StrfmtLT)

                    ' A non-zero bill-level other-cess amount switches the third column from GST
                    ' to cess, in the heading and in every row below.
                    If Val(bill_cess_amt) = 0 Then
                        e.Graphics.DrawString("Gst", strFont_P, Brushes.Black, rect7, StrfmtLT)

                    Else
                        e.Graphics.DrawString("Cess", strFont_P, Brushes.Black, rect7, StrfmtLT)
                    End If
                    e.Graphics.DrawString("SGst", strFont_P, Brushes.Black, rect8, StrfmtLT)
                    e.Graphics.DrawString("CGst", strFont_P, Brushes.Black, rect9, StrfmtLT)


                    e.Graphics.DrawRectangle(Pens.Gray, rect1)
                    strFont_P = New Font(Def_Font_Name, 8, FontStyle.Regular)
                    y1 = y1 + Inc

                    For AR = 0 To Dv_TaxSum.Count - 1

                        rect4 = New Rectangle(0, y1, x_Pos * 0.15, Inc)
                        rect5 = New Rectangle(rect4.Left + rect4.Width, y1, rect1.Width * 0.27, Inc)
                        rect7 = New Rectangle(rect5.Left + rect5.Width, y1, rect1.Width * 0.17, Inc)
                        rect8 = New Rectangle(rect7.Left + rect7.Width, y1, x_Pos * 0.17, Inc)

                        rect9 = New Rectangle(rect8.Left + rect8.Width, y1, x_Pos * 0.17, Inc)

                        ' The rate prints with two decimals. When the bill carries other cess, the
                        ' other-cess rate is added after a hyphen, for example "12.00-1.00".
                        Title = Format(Val(Dv_TaxSum(AR)("Bill_Vat_Perc") & ""), "#0.00")
                        If Val(bill_cess_amt) = 0 Then
                        Else
                            Title = Title & "-" & Format(Val(Dv_TaxSum(AR)("Bill_OthCess_Perc") & ""), "#0.00")
                        End If
                        e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect4, StrfmtLT)


                        ' The taxable amount is the row's net amount less TCS, packing, freight,
                        ' VAT and all three cess amounts. For example, net 118 with VAT 18 and no
                        ' other charges prints 100.
                        Title = Format(Val(Dv_TaxSum(AR)("Bill_Net_Amt") & "") - Val(Dv_TaxSum(AR)("Bill_TCS_Amt") & "") - Val(Dv_TaxSum(AR)("Bill_Packing_Amt") & "") - Val(Dv_TaxSum(AR)("Bill_Freight_Amt") & "") - Val(Dv_TaxSum(AR)("Bill_Vat_Amt") & "") - Val(Dv_TaxSum(AR)("Bill_Cess_Amt") & "") - Val(Dv_TaxSum(AR)("Bill_AddlCess_Amt") & "") - Val(Dv_TaxSum(AR)("Bill_OthCess_Amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect5, StrfmtLT)

                        If Val(bill_cess_amt) = 0 Then
                            Title = Format(Val(Dv_TaxSum(AR)("Bill_Vat_Amt") & ""), Format_AmtWithPaise)
                        Else
                            Title = Format(Val(Dv_TaxSum(AR)("Bill_OthCess_Amt") & ""), Format_AmtWithPaise)
                        End If
                        e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect7, StrfmtLT)

                        Title = Format(Val(Dv_TaxSum(AR)("bill_sgst_amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect8, StrfmtLT)

                        Title = Format(Val(Dv_TaxSum(AR)("bill_cgst_amt") & ""), Format_AmtWithPaise)
                        e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect9, StrfmtLT)

                        y1 = y1 + Inc

                        ' A tax row with a non-zero cess amount gets one more line: "+ Cess" and
                        ' its rate in the first column and the cess amount in the third. A
                        ' non-zero additional cess fills the SGst and CGst columns of that line
                        ' with its label and amount.
                        If Val(Dv_TaxSum(AR)("Bill_Cess_Amt") & "") = 0 Then
                        Else
                            'Cess line

                            rect4 = New Rectangle(0, y1, x_Pos * 0.15, Inc)
                            rect5 = New Rectangle(rect4.Left + rect4.Width, y1, rect1.Width * 0.27, Inc)
                            rect7 = New Rectangle(rect5.Left + rect5.Width, y1, rect1.Width * 0.17, Inc)
                            rect8 = New Rectangle(rect7.Left + rect7.Width, y1, x_Pos * 0.17, Inc)
                            rect9 = New Rectangle(rect8.Left + rect8.Width, y1, x_Pos * 0.17, Inc)


                            Title = "+ Cess "
                            Title = Title & Format(Val(Dv_TaxSum(AR)("Bill_Cess_Perc") & ""), "#0.00")
                            e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect4, StrfmtLT)

                            Title = Format(Val(Dv_TaxSum(AR)("Bill_Cess_Amt") & ""), Format_AmtWithPaise)
                            e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect7, StrfmtLT)

                            If Val(Dv_TaxSum(AR)("Bill_AddlCess_Amt") & "") = 0 Then

                            Else
                                Title = "Addl Cess"
                                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect8, StrfmtLT)

                                Title = Format(Val(Dv_TaxSum(AR)("Bill_AddlCess_Amt") & ""), Format_AmtWithPaise)
                                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect9, StrfmtLT)
                            End If

                            y1 = y1 + Inc
                        End If


                    Next
                End If
            End If

            If Monitor_Log Then
                Call MonitorLog_Write(Format(Date.Now, "dd/MM/yyyy HH:mm") & " : Print Footer Tax Summary Completed")
                Call MonitorLog_Write(Format(Date.Now, "dd/MM/yyyy HH:mm") & " : Print Footer Customer details started...")
            End If

            ' Setting the "you have saved" config value to 0 clears the saving, so the block below
            ' is skipped. Otherwise it shows only when the saving is positive.
            If Val(Config_Var_Print_U_Have_Saved_Value) = 0 Then bill_you_save_amt = 0
            If Val(bill_you_save_amt) > 0 Then
                y1 = y1 + Inc


                Title = "You have Saved "
                rect1 = New Rectangle(x1, y1, x_Pos * 0.4, Inc)
                strFont_P = New Font(Def_Font_Name, 10, FontStyle.Regular)
                e.Graphics.DrawRectangle(Pens.Gray, rect1)
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtCT)

                Title = Format(bill_you_save_amt, Format_AmtWithPaise)
                ' The saving figure takes the rest of the width after the 40% label box, in
                ' 12-point bold.
                rect1 = New Rectangle(rect1.Left + rect1.Width, y1, x_Pos - rect1.Width, Inc)
                strFont_P = New Font(Def_Font_Name, 12, FontStyle.Bold)
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtCT)

                e.Graphics.DrawRectangle(Pens.Gray, rect1)
                y1 = y1 + Inc
            End If

            strFont_P = New Font(Def_Font_Name, 8, FontStyle.Regular)
            ' The customer block runs only when there is a customer row. The outstanding, due and
            ' loyalty blocks below are nested inside it, so none of them prints without a
            ' customer.
            If Dv_Cust.Count > 0 Then
                y1 = y1 + Inc

                Title = ""
                ' With a blank Cust_Id the title stays empty, but the row is still drawn and the
                ' cursor still moves down.
                If Dv_Cust(0)("Cust_Id").ToString <> String.Empty Then
                    Title = "Cust ID : " & Mid(Dv_Cust(0)("Cust_Id").ToString, 1, x_Pos)
                End If

                rect1 = New Rectangle(x1, y1, x_Pos, Inc)
                strFont_P = New Font(Def_Font_Name, 8, FontStyle.Bold)
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtCT)

                y1 = y1 + Inc

                ' With the system online and a shipping address present, the shipping fields are
                ' printed. Otherwise the customer master fields are printed. VB And does not
                ' short-circuit, so ChkOffline is called even when there are no shipping rows.
                If Not ChkOffline() And Dv_Ship_Adress.Count > 0 Then
                    If Dv_Ship_Adress(0)("CustShip_Name").ToString <> String.Empty Then
                        ' Each non-blank shipping field gets its own full-width row, cut to x_Pos
                        ' characters. The mobile number is included only when Print_Cust_Phone is
                        ' set.
                        Title = Mid(Dv_Ship_Adress(0)("CustShip_Name").ToString, 1, x_Pos)
                        rect1 = New Rectangle(x1, y1, x_Pos, Inc)
                        e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtCT)
                        y1 = y1 + Inc
                    End If

                    'Print Customer Mobile Number
                    If Sales_Print_Ini.Print_Cust_Phone Then
                        If Dv_Ship_Adress(0)("CustShip_Mobile").ToString <> String.Empty Then
                            Title = Mid(Dv_Ship_Adress(0)("CustShip_Mobile").ToString, 1, x_Pos)
                            rect1 = New Rectangle(x1, y1, x_Pos, Inc)
                            e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtCT)
                            y1 = y1 + Inc
                        End If
                    End If
                    strFont_P = New Font(Def_Font_Name, 8, FontStyle.Regular)

                    If Dv_Ship_Adress(0)("CustShip_Address_1").ToString <> String.Empty Then
                        Title = Mid(Dv_Ship_Adress(0)("CustShip_Address_1").ToString, 1, x_Pos)
                        rect1 = New Rectangle(x1, y1, x_Pos, Inc)
                        e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtCT)
                        y1 = y1 + Inc
                    End If

                    If Dv_Ship_Adress(0)("CustShip_Address_2").ToString <> String.Empty Then
                        Title = Mid(Dv_Ship_Adress(0)("CustShip_Address_2").ToString, 1, x_Pos)
                        rect1 = New Rectangle(x1, y1, x_Pos, Inc)
                        e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtCT)
                        y1 = y1 + Inc
                    End If

                    If Dv_Ship_Adress(0)("CustShip_Address_3").ToString <> String.Empty Then
                        Title = Mid(Dv_Ship_Adress(0)("CustShip_Address_3").ToString, 1, x_Pos)
                        rect1 = New Rectangle(x1, y1, x_Pos, Inc)
                        e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtCT)
                        y1 = y1 + Inc
                    End If

                    If Dv_Ship_Adress(0)("CustShip_Place").ToString <> String.Empty Then
                        Title = Mid(Dv_Ship_Adress(0)("CustShip_Place").ToString, 1, x_Pos)
                        rect1 = New Rectangle(x1, y1, x_Pos, Inc)
                        e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtCT)
                        y1 = y1 + Inc
                    End If

                    If Dv_Ship_Adress(0)("CustShip_City").ToString <> String.Empty Then
                        Title = Mid(Dv_Ship_Adress(0)("CustShip_City").ToString, 1, x_Pos)
                        rect1 = New Rectangle(x1, y1, x_Pos, Inc)
                        e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtCT)
                        y1 = y1 + Inc
                    End If

                    If Dv_Ship_Adress(0)("CustShip_LandMark").ToString <> String.Empty Then
                        Title = Mid(Dv_Ship_Adress(0)("CustShip_LandMark").ToString, 1, x_Pos)
                        rect1 = New Rectangle(x1, y1, x_Pos, Inc)
                        e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtCT)
                        y1 = y1 + Inc
                    End If
                Else
                    ' In the customer master branch, each Print_Cust_ flag gates its own lines.
                    ' Print_Cust_PlaceCity covers both the third address line and the place. Blank
                    ' fields take no row.
                    If Dv_Cust(0)("Cust_Name").ToString <> String.Empty Then
                        Title = Mid(Dv_Cust(0)("Cust_Name").ToString, 1, x_Pos)
                        rect1 = New Rectangle(x1, y1, x_Pos, Inc)
                        e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtCT)
                        y1 = y1 + Inc
                    End If

                    strFont_P = New Font(Def_Font_Name, 8, FontStyle.Regular)

                    If Sales_Print_Ini.Print_Cust_Address1 Then
                        If Dv_Cust(0)("Cust_Address_1").ToString <> String.Empty Then
                            Title = Mid(Dv_Cust(0)("Cust_Address_1").ToString, 1, x_Pos)
                            rect1 = New Rectangle(x1, y1, x_Pos, Inc)
                            e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtCT)
                            y1 = y1 + Inc
                        End If
                    End If


                    If Sales_Print_Ini.Print_Cust_Address2 Then
                        If Dv_Cust(0)("Cust_Address_2").ToString <> String.Empty Then
                            Title = Mid(Dv_Cust(0)("Cust_Address_2").ToString, 1, x_Pos)
                            rect1 = New Rectangle(x1, y1, x_Pos, Inc)
                            e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtCT)
                            y1 = y1 + Inc
                        End If
                    End If
                    If Sales_Print_Ini.Print_Cust_PlaceCity Then
                        If Dv_Cust(0)("Cust_Address_3").ToString <> String.Empty Then
                            Title = Mid(Dv_Cust(0)("Cust_Address_3").ToString, 1, x_Pos)
                            rect1 = New Rectangle(x1, y1, x_Pos, Inc)
                            e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtCT)
                            y1 = y1 + Inc
                        End If
                        If Dv_Cust(0)("Cust_Place").ToString <> String.Empty Then
                            Title = Mid(Dv_Cust(0)("Cust_Place").ToString, 1, x_Pos)
                            rect1 = New Rectangle(x1, y1, x_Pos, Inc)
                            e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtCT)
                            y1 = y1 + Inc
                        End If
                    End If
                    'Print Customer Mobile Number
                    If Sales_Print_Ini.Print_Cust_Phone Then
                        If Dv_Cust(0)("Cust_Mobile").ToString <> String.Empty Then
                            Title = Mid(Dv_Cust(0)("Cust_Mobile").ToString, 1, x_Pos)
                            rect1 = New Rectangle(x1, y1, x_Pos, Inc)
                            e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtCT)
                            y1 = y1 + Inc
                        End If
                    End If

                    If Dv_Cust(0)("Cust_Gst_Number").ToString <> String.Empty Then
                        Title = "GST : " & Dv_Cust(0)("Cust_Gst_Number").ToString

                        Title = Mid(Title, 1, x_Pos)
                        rect1 = New Rectangle(x1, y1, x_Pos, Inc)
                        ' The customer GST number prints in 10-point bold and is always shown when
                        ' present, with no setting to hide it.
                        e.Graphics.DrawString(Title, New Font(strFont_P.Name, 10, FontStyle.Bold), Brushes.Black, rect1, StrfmtCT)
                        y1 = y1 + Inc
                    End If

                End If


                ' Outstanding and due amounts print only when their setting is on, the view has a
                ' row, and the first row's amount is non-zero.
                If Prop_Pending_Outstanding And Dv_CustOut_Pend.Count > 0 Then
                    If Val(Dv_CustOut_Pend(0)("out_Amt").ToString & "") = 0 Then

                    Else
                        Title = "Outstanding : " & Format(Val(Dv_CustOut_Pend(0)("out_Amt").ToString & ""), Format_AmtWithPaise)
                        rect1 = New Rectangle(x1, y1, x_Pos, Inc)
                        e.Graphics.DrawString(Title, New Font(Def_Font_Name, 10, FontStyle.Bold), Brushes.Black, rect1, StrfmtCT)
                        y1 = y1 + Inc
                    End If
                End If


                If Prop_Pending_Due And Dv_CustDue_Pend.Count > 0 Then
                    If Val(Dv_CustDue_Pend(0)("due_Amt").ToString & "") = 0 Then

                    Else
                        Title = "Due Pending : " & Format(Val(Dv_CustDue_Pend(0)("due_Amt").ToString & ""), Format_AmtWithPaise)
                        rect1 = New Rectangle(x1, y1, x_Pos, Inc)
                        e.Graphics.DrawString(Title, New Font(Def_Font_Name, 10, FontStyle.Bold), Brushes.Black, rect1, StrfmtCT)
                        y1 = y1 + Inc
                    End If
                End If

                ' The loyalty block needs the config value to be 1 and at least one of the loyalty
                ' views to have rows. Only its first row is filled light grey, but the grey border
                ' spans two rows, heading and data.
                If Val(Config_Var_Print_Loyalty_Value) = 1 And (Dv_Loyprg_Dtl.Count > 0 Or Dv_Loyprg_Head.Count > 0) Then
                    'Box with background RGB : Colour : Lightgray
                    rect1 = New Rectangle(x1, y1, x_Pos, Inc)
                    pen.Color = Color.LightGray
                    e.Graphics.FillRectangle(pen.Brush, rect1)

                    rect1 = New Rectangle(x1, y1, x_Pos, Inc * 2)
                    pen.Color = Color.Gray
                    e.Graphics.DrawRectangle(pen, rect1)


                    rect2 = New Rectangle(x1, y1, x_Pos * 0.4, Inc)

                    ' With opening points on, the columns are Points Opening at 40%, Earned at 30%
                    ' and Closing at 30% of the width. Otherwise a single 40% "Total Points"
                    ' column is shown.
                    If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                        Title = "Points Opening"
                        pen.Color = Color.Gray
                        e.Graphics.DrawRectangle(pen, rect2)
                        e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect2, StrfmtConEl)

                        rect3 = New Rectangle(rect2.Left + rect2.Width, rect2.Top, x_Pos * 0.3, Inc)
                        Title = "Earned"
                        pen.Color = Color.Gray
                        e.Graphics.DrawRectangle(pen, rect3)
                        e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect3, StrfmtConEl)

                        rect4 = New Rectangle(rect3.Left + rect3.Width, rect3.Top, x_Pos * 0.3, Inc)
                        Title = "Closing"
                    Else
                        rect4 = New Rectangle(x1, y1, x_Pos * 0.4, Inc)
                        Title = "Total Points"
                    End If
                    pen.Color = Color.Gray
                    e.Graphics.DrawRectangle(pen, rect4)
                    e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect4, StrfmtConEl)

                    y1 = rect2.Top + rect2.Height 'Shifting to next line for data
                    rect2 = New Rectangle(x1, y1, x_Pos * 0.4, Inc)
                    strFont_P = New Font(Def_Font_Name, 10, FontStyle.Bold)

                    If Val(Config_Var_Print_Loyalty_Opening_Value) = 1 Then
                        Title = String.Empty
                        If Dv_Loyprg_Head.Count > 0 Then
                            ' Opening is the head's points less this bill's earned points. For
                            ' example, head 150 and detail 20 give 130, Earned 20 and Closing 150.
                            ' A zero head value skips the subtraction, and any zero result prints
                            ' as blank.
                            Title = Val(Dv_Loyprg_Head(0)("loyprg_points"))
                        End If
                        If Dv_Loyprg_Dtl.Count > 0 And Val(Title) <> 0 Then
                            Title = Val(Title) - Val(Dv_Loyprg_Dtl(0)("loyprg_points"))
                        End If
                        If Val(Title) = 0 Then Title = String.Empty

                        pen.Color = Color.Gray
                        e.Graphics.DrawRectangle(pen, rect2)
                        e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect2, StrfmtConEl)

                        rect3 = New Rectangle(rect2.Left + rect2.Width, rect2.Top, x_Pos * 0.3, Inc)
                        Title = String.Empty
                        If Dv_Loyprg_Dtl.Count > 0 Then
                            Title = Val(Dv_Loyprg_Dtl(0)("loyprg_points"))
                        End If
                        If Val(Title) = 0 Then Title = String.Empty
                        pen.Color = Color.Gray
                        e.Graphics.DrawRectangle(pen, rect3)
                        e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect3, StrfmtConEl)

                        rect4 = New Rectangle(rect3.Left + rect3.Width, rect3.Top, x_Pos * 0.3, Inc)
                    Else
                        rect4 = New Rectangle(x1, y1, x_Pos * 0.4, Inc)
                    End If

                    Title = String.Empty
                    If Dv_Loyprg_Head.Count > 0 Then
                        ' Closing or total points come from the head's points. A zero value prints
                        ' as an empty cell.
                        Title = Val(Dv_Loyprg_Head(0)("loyprg_points"))
                    End If
                    If Val(Title) = 0 Then Title = String.Empty

                    pen.Color = Color.Gray
                    e.Graphics.DrawRectangle(pen, rect4)
                    e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect4, StrfmtConEl)

                    strFont_P = New Font(Def_Font_Name, 8, FontStyle.Regular)
                    y1 = rect2.Top + rect2.Height
                End If
            End If

            'Customer Offers
            If Str_Pass_Item <> String.Empty Then
                ' The offer block starts 10 units below the previous block, with a title row, a
                ' light grey column heading row, and then one row per buffered offer line.
                y1 = y1 + 10
                rect1 = New Rectangle(x1, y1, x_Pos, Inc)
                pen.Color = Color.Gray
                e.Graphics.DrawRectangle(pen, rect1)
                strFont_P = New Font(Def_Font_Name, 10, FontStyle.Bold)

                Title = "Customer Offers"
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtCT)
                y1 = rect1.Height + rect1.Top

                rect1 = New Rectangle(x1, y1, x_Pos, Inc)

                pen.Color = Color.LightGray
                e.Graphics.FillRectangle(pen.Brush, rect1)


                pen.Color = Color.Gray
                e.Graphics.DrawRectangle(pen, rect1)

                rect4 = New Rectangle(x1, y1, 40, Inc)
                ' Columns are a fixed 40 units for the serial, 70% of the remaining width for the
                ' offer text, and the rest for the quantity. A width of 300 gives 40, 182 and 78.
                rect5 = New Rectangle(rect4.Left + rect4.Width, rect4.Top, (x_Pos - 40) * 0.7, Inc)
                rect6 = New Rectangle(rect5.Left + rect5.Width, rect5.Top, x_Pos - rect4.Width - rect5.Width, Inc)

                Title = "Sno."
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect4, StrfmtCT)
                Title = "Customer Offer List"
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect5, StrfmtCT)
                Title = "BillQty"
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect6, StrfmtCT)

                strFont_P = New Font(Def_Font_Name, 8, FontStyle.Regular)

                LineDV = Split(Str_Pass_Item, vbCrLf)

                For AR = 0 To UBound(LineDV)
                    y1 = y1 + Inc
                    ' Each buffered line splits into serial, offer text and quantity, in the order
                    ' the item loop wrote them. Trimming removes the padding added there.
                    LineDV_Temp = Split(LineDV(AR), "-+-")

                    Item_Name = Trim(LineDV_Temp(0))
                    FQty = Trim(LineDV_Temp(1))
                    Title = Trim(LineDV_Temp(2))

                    rect4 = New Rectangle(x1, y1, 40, Inc)
                    rect5 = New Rectangle(rect4.Left + rect4.Width, rect4.Top, (x_Pos - 40) * 0.7, Inc)
                    rect6 = New Rectangle(rect5.Left + rect5.Width, rect5.Top, x_Pos - rect4.Width - rect5.Width, Inc)

                    e.Graphics.DrawString(Item_Name, strFont_P, Brushes.Black, rect4, StrfmtCT)
                    e.Graphics.DrawString(FQty, strFont_P, Brushes.Black, rect5, StrfmtCT)
                    e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect6, StrfmtCT)
                Next
                ' The outline runs from the column heading row down to the bottom of the last
                ' offer line.
                rect1 = New Rectangle(x1, rect1.Top, x_Pos, rect5.Top + rect5.Height - rect1.Top)
                e.Graphics.DrawRectangle(pen, rect1)
                y1 = rect1.Top + rect1.Height
            End If


            If Dv_Deliv.Count > 0 Then
                ' The delivery block needs a delivery row plus at least one of these: crate rows,
                ' delivered items, a non-zero Deliv_By, or remarks.
                If Dv_Crate.Count > 0 Or Str_Deliv <> String.Empty Or Val(Dv_Deliv(0)("Deliv_By").ToString) > 0 Or Dv_Deliv(0)("deliv_remarks").ToString <> String.Empty Then
                    y1 = y1 + 10
                    rect1 = New Rectangle(x1, y1, x_Pos, Inc)
                    pen.Color = Color.Gray
                    e.Graphics.DrawRectangle(pen, rect1)
                    strFont_P = New Font(Def_Font_Name, 10, FontStyle.Bold)

                    Title = "Home Delivery Bill"
                    e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtCT)
                    strFont_P = New Font(Def_Font_Name, 8, FontStyle.Regular)
                    y1 = rect1.Top + rect1.Height
                    If Str_Deliv <> String.Empty Then

                        rect1 = New Rectangle(x1, y1, x_Pos, Inc)
                        pen.Color = Color.Gray
                        e.Graphics.DrawRectangle(pen, rect1)
                        strFont_P = New Font(Def_Font_Name, 10, FontStyle.Bold)

                        Title = "Delivered Product List"
                        e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtCT)

                        y1 = rect1.Top + rect1.Height
                        rect1 = New Rectangle(x1, y1, x_Pos, Inc)

                        pen.Color = Color.LightGray
                        e.Graphics.FillRectangle(pen.Brush, rect1)

                        pen.Color = Color.Gray
                        e.Graphics.DrawRectangle(pen, rect1)

                        ' Delivered items use columns of 50% for product, 17% for rate and 13% for
                        ' quantity. The rate and quantity are right-aligned.
                        rect4 = New Rectangle(x1, y1, x_Pos * 0.5, Inc)
                        rect6 = New Rectangle(rect4.Left + rect4.Width, rect4.Top, x_Pos * 0.17, Inc)
                        rect5 = New Rectangle(rect6.Left + rect6.Width, rect6.Top, x_Pos * 0.13, Inc)

                        Title = "Product"
                        e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect4, StrfmtCT)
                        Title = "Rate"
                        e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect6, StrfmtLT)
                        Title = "Qty"
                        e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect5, StrfmtLT)

                        strFont_P = New Font(Def_Font_Name, 8, FontStyle.Regular)

                        LineDV = Split(Str_Deliv, vbCrLf)

                        For AR = 0 To UBound(LineDV)
                            y1 = y1 + Inc
                            LineDV_Temp = Split(LineDV(AR), "-+-")

                            Item_Name = Trim(LineDV_Temp(0))
                            ' Bil_Selling_Rate is reused here to hold the rate read back from the
                            ' buffer. It is converted from text and formatted again for this
                            ' column.
                            Bil_Selling_Rate = Trim(LineDV_Temp(1))
                            FQty = Trim(LineDV_Temp(2))

                            rect4 = New Rectangle(x1, y1, x_Pos * 0.5, Inc)
                            rect6 = New Rectangle(rect4.Left + rect4.Width, rect4.Top, x_Pos * 0.17, Inc)
                            rect5 = New Rectangle(rect6.Left + rect6.Width, rect6.Top, x_Pos * 0.13, Inc)

                            e.Graphics.DrawString(Item_Name, strFont_P, Brushes.Black, rect4, StrfmtCT)
                            e.Graphics.DrawString(Format(Val(Bil_Selling_Rate), Format_AmtWithPaise), strFont_P, Brushes.Black, rect6, StrfmtLT)
                            e.Graphics.DrawString(FQty, strFont_P, Brushes.Black, rect5, StrfmtLT)
                        Next

                        rect1 = New Rectangle(x1, rect1.Top, x_Pos, rect5.Top + rect5.Height - rect1.Top)
                        e.Graphics.DrawRectangle(pen, rect1)
                    End If


                    If Val(Dv_Deliv(0)("Deliv_By").ToString) > 0 Then
                        ' Each delivery sub-block starts at the bottom of rect1, which is the last
                        ' box drawn, so the delivery boy, remarks and crate rows stack in that
                        ' order under whichever block came before.
                        y1 = rect1.Top + rect1.Height

                        rect1 = New Rectangle(x1, y1, x_Pos, Inc)
                        pen.Color = Color.Gray
                        e.Graphics.DrawRectangle(pen, rect1)

                        rect2 = New Rectangle(x1, y1, 78, Inc)
                        rect3 = New Rectangle(rect2.Left + rect2.Width, rect2.Top, x_Pos - rect2.Width, Inc)

                        ' Finds the delivery boy row by the numeric Deliv_By. The name is padded
                        ' to 20 characters and drawn in 8-point bold beside a 78-unit label cell.
                        i = Dv_DelivBoy.Find(Val(Dv_Deliv(0)("Deliv_By").ToString))

                        Title = "Deliv Boy"
                        strFont_P = New Font(Def_Font_Name, 10, FontStyle.Bold)
                        pen.Color = Color.Gray
                        e.Graphics.DrawRectangle(pen, rect2)
                        e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect2, StrfmtCT)
                        Title = LSet(Dv_DelivBoy(i)("DelBoy_Name").ToString & "", 20)
                        strFont_P = New Font(Def_Font_Name, 8, FontStyle.Bold)
                        e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect3, StrfmtCT)
                        strFont_P = New Font(Def_Font_Name, 8, FontStyle.Regular)
                    End If

                    If Dv_Deliv(0)("deliv_remarks").ToString <> String.Empty Then
                        y1 = rect1.Top + rect1.Height

                        rect1 = New Rectangle(x1, y1, x_Pos, Inc)
                        pen.Color = Color.Gray
                        e.Graphics.DrawRectangle(pen, rect1)

                        rect2 = New Rectangle(x1, y1, 78, Inc)
                        rect3 = New Rectangle(rect2.Left + rect2.Width, rect2.Top, x_Pos - rect2.Width, Inc)

                        Title = "Deliv Rem"
                        strFont_P = New Font(Def_Font_Name, 10, FontStyle.Bold)
                        pen.Color = Color.Gray
                        e.Graphics.DrawRectangle(pen, rect2)
                        e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect2, StrfmtCT)
                        ' The remarks text is padded to 20 characters and drawn in 12-point bold
                        ' so it stands out on the receipt.
                        Title = LSet(Dv_Deliv(0)("deliv_remarks").ToString, 20)
                        strFont_P = New Font(Def_Font_Name, 12, FontStyle.Bold)
                        e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect3, StrfmtCT)
                        strFont_P = New Font(Def_Font_Name, 8, FontStyle.Regular)
                    End If
                    If Dv_Crate.Count > 0 Then
                        y1 = rect1.Top + rect1.Height
                        rect1 = New Rectangle(x1, y1, x_Pos, Inc)

                        pen.Color = Color.Gray
                        e.Graphics.DrawRectangle(pen, rect1)

                        rect2 = New Rectangle(x1, y1, 60, Inc)
                        rect3 = New Rectangle(rect2.Left + rect2.Width, rect2.Top, x_Pos - rect2.Width, Inc)

                        Title = "Crate"
                        strFont_P = New Font(Def_Font_Name, 10, FontStyle.Bold)
                        pen.Color = Color.Gray
                        e.Graphics.DrawRectangle(pen, rect2)
                        e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect2, StrfmtCT)

                        Title = ""
                        ' Crate IDs are joined with commas with no spaces, for example "4,7", and
                        ' drawn in 10-point bold after a 60-unit label cell.
                        For AR = 0 To Dv_Crate.Count - 1
                            If Title <> "" Then Title = Title & ","
                            Title = Title & Dv_Crate(AR)("Crate_Id")
                        Next
                        strFont_P = New Font(Def_Font_Name, 8, FontStyle.Bold)

                        e.Graphics.DrawString(Title, New Font(strFont_P.Name, 10, FontStyle.Bold), Brushes.Black, rect3, StrfmtCT)

                        strFont_P = New Font(Def_Font_Name, 8, FontStyle.Regular)
                    End If

                    y1 = rect1.Top + rect1.Height
                End If
            End If

            If Dv_Note.Count > 0 Then
                ' The bill note gets a box two rows tall, 10 units below the previous block, with
                ' a 78-unit label and the note in 16-point bold.
                If Dv_Note(0)("Bill_Note").ToString <> String.Empty Then
                    y1 = y1 + 10
                    rect1 = New Rectangle(x1, y1, x_Pos, Inc * 2)
                    pen.Color = Color.Gray
                    e.Graphics.DrawRectangle(pen, rect1)

                    rect2 = New Rectangle(x1, y1, 78, Inc * 2)
                    rect3 = New Rectangle(rect2.Left + rect2.Width, rect2.Top, x_Pos - rect2.Width, Inc * 2)

                    Title = "Note"
                    strFont_P = New Font(Def_Font_Name, 10, FontStyle.Bold)
                    pen.Color = Color.Gray
                    e.Graphics.DrawRectangle(pen, rect2)
                    e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect2, StrfmtCT)
                    Title = LSet(Dv_Note(0)("Bill_Note").ToString, 20)
                    strFont_P = New Font(Def_Font_Name, 16, FontStyle.Bold)
                    e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect3, StrfmtCT)
                    strFont_P = New Font(Def_Font_Name, 8, FontStyle.Regular)
                    y1 = rect1.Top + rect1.Height
                End If
            End If
            'Pass Item List
            If Str_Pass_Item_PBill <> String.Empty Then
                ' The pass item list shows product, quantity and amount in columns of 50%, 13% and
                ' 20%, followed by a total row with Pass_Amount.
                y1 = y1 + 10
                rect1 = New Rectangle(x1, y1, x_Pos, Inc)
                pen.Color = Color.Gray
                e.Graphics.DrawRectangle(pen, rect1)
                strFont_P = New Font(Def_Font_Name, 10, FontStyle.Bold)

                Title = "Pass Item List"
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtCT)
                y1 = rect1.Height + rect1.Top

                rect1 = New Rectangle(x1, y1, x_Pos, Inc)

                pen.Color = Color.LightGray
                e.Graphics.FillRectangle(pen.Brush, rect1)


                pen.Color = Color.Gray
                e.Graphics.DrawRectangle(pen, rect1)

                rect4 = New Rectangle(x1, y1, x_Pos * 0.5, Inc)
                rect5 = New Rectangle(rect4.Left + rect4.Width, rect4.Top, x_Pos * 0.13, Inc)
                rect6 = New Rectangle(rect5.Left + rect5.Width, rect5.Top, x_Pos * 0.2, Inc)

                Title = "Product"
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect4, StrfmtCT)
                Title = "Qty"
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect5, StrfmtLT)
                Title = "Amt"
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect6, StrfmtLT)

                strFont_P = New Font(Def_Font_Name, 8, FontStyle.Regular)

                LineDV = Split(Str_Pass_Item_PBill, vbCrLf)

                For AR = 0 To UBound(LineDV)
                    y1 = y1 + Inc
                    LineDV_Temp = Split(LineDV(AR), "-+-")

                    Item_Name = Trim(LineDV_Temp(0))
                    FQty = Trim(LineDV_Temp(1))
                    ' The third buffered field is the row's net amount, held in Bil_Selling_Rate
                    ' only long enough to format it for the Amt column.
                    Bil_Selling_Rate = Trim(LineDV_Temp(2))

                    rect4 = New Rectangle(x1, y1, x_Pos * 0.5, Inc)
                    rect5 = New Rectangle(rect4.Left + rect4.Width, rect4.Top, x_Pos * 0.13, Inc)
                    rect6 = New Rectangle(rect5.Left + rect5.Width, rect5.Top, x_Pos * 0.2, Inc)

                    e.Graphics.DrawString(Item_Name, strFont_P, Brushes.Black, rect4, StrfmtCT)
                    e.Graphics.DrawString(Format(Val(Bil_Selling_Rate), Format_AmtWithPaise), strFont_P, Brushes.Black, rect6, StrfmtLT)
                    e.Graphics.DrawString(FQty, strFont_P, Brushes.Black, rect5, StrfmtLT)
                Next
                rect1 = New Rectangle(x1, rect1.Top, x_Pos, rect5.Top + rect5.Height - rect1.Top)
                e.Graphics.DrawRectangle(pen, rect1)

                y1 = rect1.Top + rect1.Height
                rect1 = New Rectangle(x1, y1, x_Pos, Inc)
                pen.Color = Color.Gray
                e.Graphics.DrawRectangle(pen, rect1)

                rect4 = New Rectangle(x1, y1, x_Pos * 0.5, Inc)
                rect6 = New Rectangle(rect4.Left + rect4.Width, rect4.Top, x_Pos * 0.33, Inc)
                ' The pass item total sits in a 33% column starting at the middle of the width,
                ' right-aligned in 10-point bold.
                Title = RSet(Format(Pass_Amount, Format_AmtWithPaise), 10)
                strFont_P = New Font(Def_Font_Name, 10, FontStyle.Bold)
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect6, StrfmtLT)
                strFont_P = New Font(Def_Font_Name, 8, FontStyle.Regular)

                y1 = rect1.Top + rect1.Height
            End If


            If Monitor_Log Then Call MonitorLog_Write(Format(Date.Now, "dd/MM/yyyy HH:mm") & " : Print Footer Customer details Completed")
            If Monitor_Log Then Call MonitorLog_Write(Format(Date.Now, "dd/MM/yyyy HH:mm") & " : Print Footer Message started...")
            ' Footer messages use 8-point bold, each centred in its own 15-unit row.
            strFont_P = New Font(Def_Font_Name, 8, FontStyle.Bold)

            Inc = 15

            ' Each of the twenty configured messages adds a row only when it is not empty, so
            ' empty slots leave no gaps.
            If Sales_Print_Ini.Message_1 <> "" Then
                y1 = y1 + Inc
                rect1 = New Rectangle(x1, y1, x_Pos, Inc)
                Title = Sales_Print_Ini.Message_1
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtConEl)
            End If
            If Sales_Print_Ini.Message_2 <> "" Then
                y1 = y1 + Inc
                rect1 = New Rectangle(x1, y1, x_Pos, Inc)
                Title = Sales_Print_Ini.Message_2
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtConEl)
            End If
            If Sales_Print_Ini.Message_3 <> "" Then
                y1 = y1 + Inc
                rect1 = New Rectangle(x1, y1, x_Pos, Inc)
                Title = Sales_Print_Ini.Message_3
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtConEl)
            End If
            If Sales_Print_Ini.Message_4 <> "" Then
                y1 = y1 + Inc
                rect1 = New Rectangle(x1, y1, x_Pos, Inc)
                Title = Sales_Print_Ini.Message_4
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtConEl)
            End If

            If Sales_Print_Ini.Message_5 <> "" Then
                y1 = y1 + Inc
                rect1 = New Rectangle(x1, y1, x_Pos, Inc)
                Title = Sales_Print_Ini.Message_5
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtConEl)
            End If

            If Sales_Print_Ini.Message_6 <> "" Then
                y1 = y1 + Inc
                rect1 = New Rectangle(x1, y1, x_Pos, Inc)
                Title = Sales_Print_Ini.Message_6
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtConEl)
            End If

            If Sales_Print_Ini.Message_7 <> "" Then
                y1 = y1 + Inc
                rect1 = New Rectangle(x1, y1, x_Pos, Inc)
                Title = Sales_Print_Ini.Message_7
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtConEl)
            End If

            If Sales_Print_Ini.Message_8 <> "" Then
                y1 = y1 + Inc
                rect1 = New Rectangle(x1, y1, x_Pos, Inc)
                Title = Sales_Print_Ini.Message_8
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtConEl)
            End If

            If Sales_Print_Ini.Message_9 <> "" Then
                y1 = y1 + Inc
                rect1 = New Rectangle(x1, y1, x_Pos, Inc)
                Title = Sales_Print_Ini.Message_9
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtConEl)
            End If

            If Sales_Print_Ini.Message_10 <> "" Then
                y1 = y1 + Inc
                rect1 = New Rectangle(x1, y1, x_Pos, Inc)
                Title = Sales_Print_Ini.Message_10
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtConEl)
            End If

            If Sales_Print_Ini.Message_11 <> "" Then
                y1 = y1 + Inc
                rect1 = New Rectangle(x1, y1, x_Pos, Inc)
                Title = Sales_Print_Ini.Message_11
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtConEl)
            End If

            If Sales_Print_Ini.Message_12 <> "" Then
                y1 = y1 + Inc
                rect1 = New Rectangle(x1, y1, x_Pos, Inc)
                Title = Sales_Print_Ini.Message_12
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtConEl)
            End If

            If Sales_Print_Ini.Message_13 <> "" Then
                y1 = y1 + Inc
                rect1 = New Rectangle(x1, y1, x_Pos, Inc)
                Title = Sales_Print_Ini.Message_13
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtConEl)
            End If

            If Sales_Print_Ini.Message_14 <> "" Then
                y1 = y1 + Inc
                rect1 = New Rectangle(x1, y1, x_Pos, Inc)
                Title = Sales_Print_Ini.Message_14
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtConEl)
            End If

            If Sales_Print_Ini.Message_15 <> "" Then
                y1 = y1 + Inc
                rect1 = New Rectangle(x1, y1, x_Pos, Inc)
                Title = Sales_Print_Ini.Message_15
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtConEl)
            End If

            If Sales_Print_Ini.Message_16 <> "" Then
                y1 = y1 + Inc
                rect1 = New Rectangle(x1, y1, x_Pos, Inc)
                Title = Sales_Print_Ini.Message_16
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtConEl)
            End If

            If Sales_Print_Ini.Message_17 <> "" Then
                y1 = y1 + Inc
                rect1 = New Rectangle(x1, y1, x_Pos, Inc)
                Title = Sales_Print_Ini.Message_17
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtConEl)
            End If

            If Sales_Print_Ini.Message_18 <> "" Then
                y1 = y1 + Inc
                rect1 = New Rectangle(x1, y1, x_Pos, Inc)
                Title = Sales_Print_Ini.Message_18
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtConEl)
            End If


            If Sales_Print_Ini.Message_19 <> "" Then
                y1 = y1 + Inc
                rect1 = New Rectangle(x1, y1, x_Pos, Inc)
                Title = Sales_Print_Ini.Message_19
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtConEl)
            End If


            If Sales_Print_Ini.Message_20 <> "" Then
                y1 = y1 + Inc
                rect1 = New Rectangle(x1, y1, x_Pos, Inc)
                Title = Sales_Print_Ini.Message_20
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtConEl)
            End If

            ' A barcode is drawn only when the configured height is positive. It starts two rows
            ' below the last message.
            If Val(Prop_Print_Barcode_Height) > 0 Then
                y1 = y1 + Inc + Inc
                ' Heights under 10 are raised to 10. The new value is written back to
                ' Prop_Print_Barcode_Height, so it stays in effect after this call.
                If Val(Prop_Print_Barcode_Height) < 10 Then Prop_Print_Barcode_Height = 10
                ' The barcode is half the width and centred. A width of 300 gives a box from 75 to
                ' 225.
                rect1 = New Rectangle(x1 + x_Pos * 0.25, y1, x_Pos * 0.5, Prop_Print_Barcode_Height)
                Dim C1Bar1 As New C1.Win.C1BarCode.C1BarCode

                ' Encodes as Code 128 using character set A. AutoSize lets the control size its
                ' own image, which is then scaled into the target rectangle.
                C1Bar1.CodeType = C1.Win.C1BarCode.CodeTypeEnum.Code128A
                C1Bar1.SizeMode = PictureBoxSizeMode.AutoSize

                C1Bar1.Text = Trim(Dv_Head(0)("Bill_No").ToString)
                If Prop_Print_Barcode_DeliveryBills Then
                    ' When Prop_Print_Barcode_DeliveryBills is set, the bill number gets a "99"
                    ' prefix. The caption under the barcode shows the same prefixed text.
                    C1Bar1.Text = "99" & C1Bar1.Text
                End If

                ' The barcode image is disposed right after it is drawn.
                Using objBarImage As Image = C1Bar1.Image
                    e.Graphics.DrawImage(objBarImage, rect1)
                End Using
                rect1 = New Rectangle(rect1.Left, rect1.Top + rect1.Height + 5, rect1.Width, Inc)
                Title = "* " & C1Bar1.Text & " *"
                strFont_P = New Font(Def_Font_Name, 10, FontStyle.Bold)
                e.Graphics.DrawString(Title, strFont_P, Brushes.Black, rect1, StrfmtConEl)
            End If


            ' Adds blank rows at the bottom. The loop runs from 0 to Bottom_Skip inclusive, so a
            ' value of 2 adds three 15-unit rows and a negative value adds none.
            For RAr As Integer = 0 To Sales_Print_Ini.Bottom_Skip
                y1 = y1 + Inc
            Next

            e.Graphics.DrawString("", strFont_P, Brushes.Black, x1, y1)

            ' Records the total height used, one row below the cursor, in PC_Height.
            PC_Height = y1 + Inc
            If Monitor_Log Then Call MonitorLog_Write(Format(Date.Now, "dd/MM/yyyy HH:mm") & " : Print Footer Message Completed")
            If Monitor_Log Then Call MonitorLog_Write(Format(Date.Now, "dd/MM/yyyy HH:mm") & " : Print Footer Completed")

        Catch ex As Exception
            ' Any failure while drawing is reported under the "Printing" heading with this
            ' method's name and a critical icon, and the page ends as drawn so far.
            Call ShowErrorMsg("Printing", "Print_PrintPage_Sales_WinPrint_Job_38", ex, "", MsgBoxStyle.Critical)
            Exit Sub

        Finally

        End Try

    End Sub


End Class
