' Draws one order slip on a printer page from the class's shared data views. The slip has a
' centred order-type title, a reversed-out reference box beside the latest order number and an N/O
' or R/O mark, and cells for date, time, table and steward. Below these come a boxed list of line
' items with void and free quantities, optional totals, the first bill note, an order-type and
' table footer, and customer lines for parent order types 2 and 3. Dv_Head, Dv_Dtl and the lookup
' views must hold data before printing starts. A single Top_Start cursor moves down through every
' block, and its final value goes into PC_Height. Fill_Rect_With_Pen shades cells with whatever
' colour the pen holds when it is called.
Imports System.Drawing.Printing
Imports Newtonsoft.Json
Imports System.Drawing.Drawing2D
Partial Public Class Cls_Print

    ''' <summary>
    ''' Prints the whole slip in one call and never sets e.HasMorePages, so the event ends after
    ''' this page no matter how many rows there are. Any failure inside the Try is reported through
    ''' ShowErrorMsg. Drawing then stops at that point and PC_Height is not updated.
    ''' </summary>
    Private Sub Print_PrintPage_Kot_WinPrint_Job_01(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim prn_HdrStr As String
        Dim tempStr As String
        Dim ordertype_ind As Integer
        Dim Str_Temp_Cur As String
        Dim disp_SerialNo As Integer
        Dim Dcpt_Decimal As Integer
        Dim Prop_DecPlace As Integer
        Dim Prop_SqlStr As String = String.Empty
        Dim Dcpt_Item_Code As Long
        Dim tempStr1 As String
        Dim Lang_short_Name As String
        Dim Prn_Rate_Actual_Disc As Double
        Dim Prn_Rate_Disc As Double
        Dim Net_flt_actual_rate As Double
        Dim Dcpt_Qty As Double
        Dim Msg_Frmt As String
        Dim Dcpt_Aux_Qty As Double
        Dim Prn_flt_amount2 As Double
        Dim Prn_flt_amount3 As Double
        Dim Net_flt_actual_amt As Double
        Dim Net_flt_Qty As Double
        Dim row_Cntr As Long
        Dim Net_flt_gross As Double
        Dim Net_flt_LocalVat As Double
        Dim Total_Cess_Amount As Double
        Dim Total_Summary As Double
        Dim Net_flt_Taxable As Double
        Dim total_Qty As Double
        Dim Net_flt_CST As Double
        Dim Desp_Summary As Double
        Dim Net_Total_Discount As Double
        Dim prn_flt_DiscPercent As Double
        Dim Net_flt_TaxableAmount As Double
        Dim net_grossAmount As Double
        Dim NetDtlRowCount As Double
        Dim Net_flt_NonTaxableAmount As Double
        Dim Net_flt_TotalAmount As Double
        Dim Tax_ColWidth As Double
        Dim flt_amount1 As Double
        Dim curRateAmt As Double
        Dim Prn_Rate As Double
        Dim Net_QtyTotal As Double
        ' Every width below is a fraction of the margin width, but drawing starts at x = 0
        ' (Left_Start), not at the left margin.
        Dim Pbm_Width As Integer = e.MarginBounds.Width
        Dim Left_Start As Integer = 0
        Dim Top_Start As Integer = 0
        ' Line_Height is reassigned several times: 30 for the header, 22 for the info cells, the
        ' configured item height, 30 for totals, and 20 for customer lines. Each Top_Start step
        ' uses the value current at that point.
        Dim Line_Height As Integer = 30
        Dim Dr_Result As Array, Temp_Dr As Array

        ' With the As New form, each of the three names gets its own StringFormat. sf1 is
        ' left-aligned, sf2 right-aligned and sf3 centred, and all three centre text vertically.
        Dim sf1, sf2, sf3 As New StringFormat
        Dim Rect_Area As New Rectangle
        Dim Pen_Rect As New Pen(Color.Gray, 1)
        Dim Dtl_Rect As New Rectangle
        Dim DescRect As New Rectangle
        Dim BnoRect As New Rectangle
        Dim Summary_Rect As New Rectangle
        Dim Summary_Top As New Rectangle
        Dim QtyRect As New Rectangle
        Dim Font_StyleNm As String = "Arial Narrow"
        Dim Font_Size As Integer = 12
        sf1.Alignment = StringAlignment.Near
        sf1.LineAlignment = StringAlignment.Center
        sf2.Alignment = StringAlignment.Far
        sf2.LineAlignment = StringAlignment.Center
        sf3.Alignment = StringAlignment.Center
        sf3.LineAlignment = StringAlignment.Center

        Dim Fnt_Head_Bold As Font
        Dim PC_Dia_Name As String
        Dim PC_Dia_Value As Integer
        Dim PC_Bold_Print As Boolean
        Dim PC_Font_Style As FontStyle
        Dim Fnt_Normal As Font
        Dim Fnt_Bold As Font
        Dim Fnt_Small As Font
        Dim Fnt_Inv_Line_Item_Bold As Font
        Dim Fnt_Rate As Font
        Dim ordertype As Integer
        Try
            prn_HdrStr = ""
            ' Val turns the stored code into a number, so a value such as "05" becomes the key
            ' "5". The lookup fails and the title stays empty when no order type matches.
            prn_HdrStr = Val(Dv_Head(0).Item("Bill_Order_Type").ToString())
            ordertype_ind = Dv_Order_Type.Find(prn_HdrStr)
            prn_HdrStr = ""
            If ordertype_ind >= 0 Then
                prn_HdrStr = Dv_Order_Type(ordertype_ind).Item("Order_Type_Name").ToString & ""
            End If
            Fnt_Head_Bold = New Font(Font_StyleNm, Font_Size + 4, System.Drawing.FontStyle.Bold)
            ' A zero width in the settings means the title spans from its left offset to the right
            ' edge. For example, a margin width of 280 with a left offset of 10 gives 270. The
            ' value is written back into KOT_Print_Ini, so it persists for later prints.
            If KOT_Print_Ini.CompName_Width = 0 Then
                KOT_Print_Ini.CompName_Width = Pbm_Width - KOT_Print_Ini.CompName_Left
            End If

            ' The title box is two line heights (60 px) tall, and the text is centred in it.
            Rect_Area = New Rectangle(KOT_Print_Ini.CompName_Left, KOT_Print_Ini.CompName_Top, KOT_Print_Ini.CompName_Width, Line_Height * 2)
            e.Graphics.DrawString(prn_HdrStr, Fnt_Head_Bold, Brushes.Black, Rect_Area, sf3)

            Left_Start = 0
            ' The reference row begins two line heights below the title's top. A title at y = 0
            ' puts this row at y = 60.
            Top_Start = Rect_Area.Y
            Top_Start = Top_Start + Line_Height
            Line_Height = 30
            Fnt_Head_Bold = Replace_Print_Font(Fnt_Head_Bold, New Font(Font_StyleNm, Font_Size + 9, System.Drawing.FontStyle.Bold))
            prn_HdrStr = Trim(Dv_Head(0).Item("Bill_Ref_No").ToString)
            Top_Start = Top_Start + Line_Height
            ' The double-to-Integer conversion rounds. With a width of 280, 280 × 0.35 gives a 98
            ' px box.
            Rect_Area = New Rectangle(Left_Start, Top_Start, Pbm_Width * 0.35, Line_Height)
            Pen_Rect.DashStyle = Drawing2D.DashStyle.Solid
            Pen_Rect.Color = Color.Black
            ' The box is filled with the black pen colour and the text is drawn in white, giving
            ' reversed-out text in a 21-point bold font.
            Fill_Rect_With_Pen(e.Graphics, Pen_Rect, Rect_Area)
            e.Graphics.DrawString(prn_HdrStr, Fnt_Head_Bold, Brushes.White, Rect_Area, sf3)

            ' MaxBno is read from the first detail row only, and later rows are compared against
            ' it.
            Str_Temp_Cur = Trim(Dv_Dtl(0).Item("MaxBno").ToString)
            prn_HdrStr = Str_Temp_Cur.Trim()
            Fnt_Head_Bold = Replace_Print_Font(Fnt_Head_Bold, New Font(Font_StyleNm, Font_Size + 4, System.Drawing.FontStyle.Regular))
            ' The box is anchored to the right edge. With a width of 280 it spans 182 to 280.
            Rect_Area = New Rectangle(Pbm_Width - Pbm_Width * 0.35, Top_Start, Pbm_Width * 0.35, Line_Height)
            Pen_Rect.Color = Color.Gray
            e.Graphics.DrawRectangle(Pen_Rect, Rect_Area)
            e.Graphics.DrawString(prn_HdrStr, Fnt_Head_Bold, Brushes.Black, Rect_Area, sf3)


            prn_HdrStr = "N/O"
            ' The mark is N/O when MinBno and MaxBno are numerically equal, and R/O when the
            ' detail rows cover more than one number.
            If Val(Dv_Dtl(0).Item("MinBno") & "") <> Val(Dv_Dtl(0).Item("MaxBno") & "") Then
                prn_HdrStr = "R/O"
            End If

            ' The mark sits in a 30% box that ends where the order-number box begins. With a width
            ' of 280 that is 98 to 182, right-aligned, so it fills the gap after the reference
            ' box.
            Rect_Area = New Rectangle(Rect_Area.Left - Pbm_Width * 0.3, Top_Start, Pbm_Width * 0.3, Line_Height)
            e.Graphics.DrawString(prn_HdrStr, Fnt_Head_Bold, Brushes.Black, Rect_Area, sf2)


            Fnt_Head_Bold = Replace_Print_Font(Fnt_Head_Bold, New Font(Font_StyleNm, Font_Size, System.Drawing.FontStyle.Regular))

            Line_Height = 22
            ' A 5 px gap separates the reference row from the date row.
            Top_Start = Rect_Area.Top + Rect_Area.Height + 5
            prn_HdrStr = "Date"
            ' The four cells in this row take 21%, 30%, 21% and 28% of the width, which adds up to
            ' 100%. Each cell starts where the previous one ends.
            Rect_Area = New Rectangle(Left_Start, Top_Start, Pbm_Width * 0.21, Line_Height)
            Pen_Rect.Color = Color.LightGray
            ' Label cells are shaded light grey and outlined in black. Value cells are only
            ' outlined in grey.
            Fill_Rect_With_Pen(e.Graphics, Pen_Rect, Rect_Area)
            Pen_Rect.Color = Color.Black
            e.Graphics.DrawRectangle(Pen_Rect, Rect_Area)
            e.Graphics.DrawString(prn_HdrStr, Fnt_Head_Bold, Brushes.Black, Rect_Area, sf1)

            prn_HdrStr = Format(Dv_Head(0).Item("Bill_Date"), "dd/MM/yyyy")
            Rect_Area = New Rectangle(Rect_Area.Left + Rect_Area.Width, Top_Start, Pbm_Width * 0.3, Line_Height)
            Pen_Rect.Color = Color.Gray
            e.Graphics.DrawRectangle(Pen_Rect, Rect_Area)
            e.Graphics.DrawString(prn_HdrStr, Fnt_Head_Bold, Brushes.Black, Rect_Area, sf1)

            prn_HdrStr = "Time"
            Rect_Area = New Rectangle(Rect_Area.Left + Rect_Area.Width, Top_Start, Pbm_Width * 0.21, Line_Height)
            Pen_Rect.Color = Color.LightGray
            Fill_Rect_With_Pen(e.Graphics, Pen_Rect, Rect_Area)
            Pen_Rect.Color = Color.Black
            e.Graphics.DrawRectangle(Pen_Rect, Rect_Area)
            e.Graphics.DrawString(prn_HdrStr, Fnt_Head_Bold, Brushes.Black, Rect_Area, sf1)

            ' The time comes from the first detail row, not from the head row, and is shown in
            ' 12-hour form with AM/PM.
            prn_HdrStr = Format(Dv_Dtl(0).Item("Bill_Ord_Time"), "hh:mm:ss tt")
            Rect_Area = New Rectangle(Rect_Area.Left + Rect_Area.Width, Top_Start, Pbm_Width * 0.28, Line_Height)
            Pen_Rect.Color = Color.Gray
            e.Graphics.DrawRectangle(Pen_Rect, Rect_Area)
            e.Graphics.DrawString(prn_HdrStr, Fnt_Head_Bold, Brushes.Black, Rect_Area, sf1)

            ' The table and steward row follows directly below, with no gap. Its cells take 21%,
            ' 30%, 23% and 26% of the width.
            Top_Start = Rect_Area.Top + Rect_Area.Height
            prn_HdrStr = "Table"
            Rect_Area = New Rectangle(Left_Start, Top_Start, Pbm_Width * 0.21, Line_Height)
            Pen_Rect.Color = Color.LightGray
            Fill_Rect_With_Pen(e.Graphics, Pen_Rect, Rect_Area)
            Pen_Rect.Color = Color.Black
            e.Graphics.DrawRectangle(Pen_Rect, Rect_Area)
            e.Graphics.DrawString(prn_HdrStr, Fnt_Head_Bold, Brushes.Black, Rect_Area, sf1)

            ' The numeric table number is used as the Find key, and the matching Table_ID is
            ' printed. The cell stays blank when there is no match.
            prn_HdrStr = Val(Dv_Head(0).Item("Bill_Table_No").ToString)
            ordertype_ind = Dv_Table_Mast.Find(prn_HdrStr)
            prn_HdrStr = ""
            If ordertype_ind >= 0 Then
                prn_HdrStr = Dv_Table_Mast(ordertype_ind).Item("Table_ID").ToString & ""
            End If
            Rect_Area = New Rectangle(Rect_Area.Left + Rect_Area.Width, Top_Start, Pbm_Width * 0.3, Line_Height)
            Pen_Rect.Color = Color.Gray
            e.Graphics.DrawRectangle(Pen_Rect, Rect_Area)
            Draw_With_Temp_Font(e.Graphics, prn_HdrStr, New Font(Font_StyleNm, 16, System.Drawing.FontStyle.Bold), Brushes.Black, Rect_Area, sf1)

            prn_HdrStr = "Steward"
            Rect_Area = New Rectangle(Rect_Area.Left + Rect_Area.Width, Top_Start, Pbm_Width * 0.23, Line_Height)
            Pen_Rect.Color = Color.LightGray
            Fill_Rect_With_Pen(e.Graphics, Pen_Rect, Rect_Area)
            Pen_Rect.Color = Color.Black
            e.Graphics.DrawRectangle(Pen_Rect, Rect_Area)
            e.Graphics.DrawString(prn_HdrStr, Fnt_Head_Bold, Brushes.Black, Rect_Area, sf1)

            ' The steward code is resolved the same way, with Stew_ID shown in 14-point bold.
            prn_HdrStr = Val(Dv_Head(0).Item("Bill_Steward_Code").ToString)
            ordertype_ind = Dv_Steward_Mast.Find(prn_HdrStr)
            prn_HdrStr = ""
            If ordertype_ind >= 0 Then
                prn_HdrStr = Dv_Steward_Mast(ordertype_ind).Item("Stew_ID").ToString & ""
            End If
            Rect_Area = New Rectangle(Rect_Area.Left + Rect_Area.Width, Top_Start, Pbm_Width * 0.26, Line_Height)
            Pen_Rect.Color = Color.Gray
            e.Graphics.DrawRectangle(Pen_Rect, Rect_Area)
            Draw_With_Temp_Font(e.Graphics, prn_HdrStr, New Font(Font_StyleNm, 14, System.Drawing.FontStyle.Bold), Brushes.Black, Rect_Area, sf1)

            ' Dtl_Rect records the top of the item section. After the loop it is stretched into
            ' one outline around the column header and all item rows.
            Top_Start = Rect_Area.Top + Rect_Area.Height + 10
            Rect_Area = New Rectangle(Left_Start, Top_Start, Pbm_Width, Line_Height)
            Dtl_Rect = New Rectangle(Left_Start, Top_Start, Pbm_Width, Line_Height)
            Pen_Rect.Color = Color.LightGray
            Fill_Rect_With_Pen(e.Graphics, Pen_Rect, Rect_Area)
            Pen_Rect.Color = Color.Gray
            e.Graphics.DrawRectangle(Pen_Rect, Rect_Area)
            Fnt_Head_Bold = Replace_Print_Font(Fnt_Head_Bold, New Font(Font_StyleNm, 14, System.Drawing.FontStyle.Bold))
            ' Column widths are 17%, 73% and 10%. The narrow first rectangle, DescRect, holds the
            ' quantity. BnoRect holds the item name. The unlabelled QtyRect later holds an order
            ' number, "Free", or nothing.
            DescRect = New Rectangle(Left_Start, Top_Start, Pbm_Width * 0.17, Line_Height)
            BnoRect = New Rectangle(DescRect.Left + DescRect.Width, DescRect.Top, Pbm_Width * 0.73, Line_Height)
            QtyRect = New Rectangle(BnoRect.Left + BnoRect.Width, BnoRect.Top, Pbm_Width * 0.1, Line_Height)

            e.Graphics.DrawString("Qty", Fnt_Head_Bold, Brushes.Black, DescRect, sf3)
            e.Graphics.DrawString("Description", Fnt_Head_Bold, Brushes.Black, BnoRect, sf1)
            e.Graphics.DrawString("", Fnt_Head_Bold, Brushes.Black, QtyRect, sf2)

            disp_SerialNo = 0

            total_Qty = Val(Dv_Head(0).Item("Bill_Total_Qty").ToString & "")
            ' The total restarts at zero so that it sums only the quantities of ordered rows drawn
            ' below. The head's stored total is not used.
            total_Qty = 0
            Fnt_Head_Bold = Replace_Print_Font(Fnt_Head_Bold, New Font(Font_StyleNm, Font_Size, System.Drawing.FontStyle.Regular))
            ' Item rows use the configured height, not the fixed header heights.
            Line_Height = KOT_Print_Ini.LineItemHeight
            Net_flt_Taxable = Net_flt_TaxableAmount

            'Selecting Font Name & Size
            PC_Dia_Name = Font_StyleNm
            PC_Dia_Value = 11
            PC_Bold_Print = False
            ' All the line-item font variables refer to the same regular base-size Font object as
            ' Fnt_Head_Bold. Bold or enlarged text in the loop is drawn with temporary fonts
            ' instead.
            Fnt_Normal = Fnt_Head_Bold
            Fnt_Bold = Fnt_Head_Bold
            Fnt_Small = Fnt_Head_Bold
            Fnt_Inv_Line_Item_Bold = Fnt_Head_Bold
            Fnt_Rate = Fnt_Head_Bold


            ' Each detail row takes one of two branches. A void quantity of zero means an ordered
            ' row, and any other value means a void row.
            For tmpcntr1 As Integer = 0 To Dv_Dtl.Count - 1

                If Val(Dv_Dtl(tmpcntr1).Item("Bill_Void_Qty").ToString & "") = 0 Then
                    Dcpt_Item_Code = Val(Dv_Dtl(tmpcntr1).Item("Bill_Item_Code").ToString & "")

                    tempStr1 = String.Empty
                    Dcpt_Qty = Val(Dv_Dtl(tmpcntr1).Item("Bill_Qty").ToString & "")
                    Dcpt_Aux_Qty = Val(Dv_Dtl(tmpcntr1).Item("Bill_Free_Qty").ToString & "")

                    ' The per-item note is looked up by the row's serial number in Dv_Dtl_Note. A
                    ' match is printed on its own full-width line under the item.
                    ordertype_ind = Dv_Dtl_Note.Find(Val(Dv_Dtl(tmpcntr1).Item("Bill_Sno").ToString & ""))
                    Msg_Frmt = ""
                    If ordertype_ind >= 0 Then
                        Msg_Frmt = Trim(Dv_Dtl_Note(ordertype_ind).Item("Bill_Note").ToString & "")

                    End If


                    ordertype_ind = Dv_Item.Find(Dcpt_Item_Code)
                    Dcpt_Decimal = 0

                    Lang_short_Name = String.Empty

                    If ordertype_ind >= 0 Then
                        Dcpt_Decimal = Val(Dv_Item(ordertype_ind).Item("item_decimal").ToString & "")
                        tempStr1 = Trim(Dv_Item(ordertype_ind).Item("Item_Name").ToString & "").ToUpper
                        ' The regional short name replaces the upper-cased item name only when
                        ' three things hold: Item_ID is not "0", a regional font name is set, and
                        ' the short name is non-blank. The regional setting is used directly as
                        ' the font family name.
                        If Trim(Dv_Item(ordertype_ind).Item("Item_ID").ToString & "") <> "0" And Prop_Regional_Langauge <> String.Empty And Trim(Dv_Item(ordertype_ind).Item("item_lngShort_Name").ToString & "") <> "" Then
                            Lang_short_Name = Trim(Dv_Item(ordertype_ind).Item("item_lngShort_Name").ToString & "")
                        End If
                    End If

                    If Prn_Rate_Disc < Prn_Rate_Actual_Disc Then
                        Prn_Rate_Disc = Prn_Rate_Actual_Disc
                    End If
                    ' The counter goes up for every row that reaches this point, including rows
                    ' whose quantities are both zero. It later drives the "Items" count and
                    ' decides whether a separator is drawn.
                    disp_SerialNo = disp_SerialNo + 1

                    ' Rows with neither a quantity nor a free quantity are counted but not drawn,
                    ' and they do not move the cursor.
                    If Dcpt_Qty > 0 Or Dcpt_Aux_Qty > 0 Then

                        total_Qty = total_Qty + Dcpt_Qty


                        ' The format pattern depends on the item's decimal count. A count of 2
                        ' gives "#0.00", so 2.5 prints as "2.50". A count of 0 gives "#0", so 3
                        ' prints as "3".
                        tempStr = Format(Dcpt_Qty, IIf(Dcpt_Decimal = 0, "#0", "#0." & New String("0", Dcpt_Decimal)))
                        ' Prop_DecPlace keeps the largest decimal count seen, so the final total
                        ' uses enough decimals for every item. Decimal counts of 0 and 1 with
                        ' quantities 2 and 1.5 give "3.5".
                        If Dcpt_Decimal > Prop_DecPlace Then
                            Prop_DecPlace = Dcpt_Decimal
                        End If
                        prn_HdrStr = LSet(Mid(tempStr1, 1, Pbm_Width - 22), Pbm_Width - 22) & RSet(Format((Prn_Rate_Actual_Disc), Format_AmtWithPaise), 7) & RSet(tempStr, 7) & RSet(Format(Prn_flt_amount2, Format_AmtWithPaise), 8)

                        ' Each row starts below the previous rectangle. The first time through,
                        ' that rectangle is the column header, so the first item sits right under
                        ' it.
                        Top_Start = DescRect.Top + DescRect.Height
                        ' A dotted separator goes above every drawn row after the first counted
                        ' one. This switches the shared pen to a dotted style until it is set back
                        ' to solid for the totals box.
                        If disp_SerialNo > 1 Then
                            Pen_Rect.Color = Color.Gray
                            Pen_Rect.DashStyle = Drawing2D.DashStyle.Dot

                            e.Graphics.DrawLine(Pen_Rect, Left_Start, Top_Start, Pbm_Width, Top_Start)
                        End If
                        DescRect = New Rectangle(Left_Start, Top_Start, Pbm_Width * 0.17, Line_Height)
                        BnoRect = New Rectangle(DescRect.Left + DescRect.Width, DescRect.Top, Pbm_Width * 0.73, Line_Height)
                        QtyRect = New Rectangle(BnoRect.Left + BnoRect.Width, BnoRect.Top, Pbm_Width * 0.1, Line_Height)

                        Fnt_Normal = Fnt_Head_Bold
                        Fnt_Inv_Line_Item_Bold = Fnt_Head_Bold
                        Fnt_Rate = Fnt_Head_Bold

                        If Dcpt_Qty > 0 Then

                            ' The text value of MaxBno is compared numerically with this row's
                            ' order number. A row from an earlier order gets a "C " prefix on its
                            ' quantity and its order number in the right column. For example,
                            ' MaxBno 12 and order 11 print "C 2" and "11".
                            If Trim(Dv_Dtl(0).Item("MaxBno").ToString) <> Val(Dv_Dtl(tmpcntr1).Item("Bill_Ord_No").ToString & "") Then
                                tempStr = "C " & tempStr
                            End If
                            If Lang_short_Name <> "" Then
                                Draw_With_Temp_Font(e.Graphics, Lang_short_Name, New Font(Prop_Regional_Langauge, KOT_Print_Ini.Language_Font_Size, Fnt_Head_Bold.Style), Brushes.Black, BnoRect, sf1)
                            Else
                                e.Graphics.DrawString(tempStr1, Fnt_Normal, Brushes.Black, BnoRect, sf1)
                            End If
                            e.Graphics.DrawString(tempStr, Fnt_Inv_Line_Item_Bold, Brushes.Black, DescRect, sf3)
                            If Trim(Dv_Dtl(0).Item("MaxBno").ToString) <> Val(Dv_Dtl(tmpcntr1).Item("Bill_Ord_No").ToString & "") Then

                                prn_HdrStr = Val(Dv_Dtl(tmpcntr1).Item("Bill_Ord_No").ToString & "")
                                Draw_With_Temp_Font(e.Graphics, prn_HdrStr, New Font(Font_StyleNm, 10, System.Drawing.FontStyle.Regular), Brushes.Black, QtyRect, sf2)

                            End If

                            ' Drawing the note moves DescRect down to a full-width row, so the
                            ' next item starts below the note rather than below the item.
                            If Msg_Frmt <> "" Then
                                Top_Start = DescRect.Top + DescRect.Height
                                DescRect = New Rectangle(Left_Start, Top_Start, Pbm_Width, Line_Height)
                                Draw_With_Temp_Font(e.Graphics, Msg_Frmt, New Font(Font_StyleNm, Font_Size, System.Drawing.FontStyle.Regular), Brushes.Black, DescRect, sf3)

                            End If

                        ElseIf Dcpt_Aux_Qty > 0 And Dcpt_Qty = 0 Then
                            tempStr = Format(Dcpt_Aux_Qty, IIf(Dcpt_Decimal = 0, "#0", "#0." & New String("0", Dcpt_Decimal)))
                            If Lang_short_Name <> "" Then
                                Draw_With_Temp_Font(e.Graphics, Lang_short_Name, New Font(Prop_Regional_Langauge, KOT_Print_Ini.Language_Font_Size, System.Drawing.FontStyle.Bold), Brushes.Black, BnoRect, sf1)
                            Else
                                Draw_With_Temp_Font(e.Graphics, tempStr1, New Font(Fnt_Normal.Name, Fnt_Normal.Size, System.Drawing.FontStyle.Bold), Brushes.Black, BnoRect, sf1)
                            End If
                            Draw_With_Temp_Font(e.Graphics, tempStr, New Font(Fnt_Inv_Line_Item_Bold.Name, Fnt_Inv_Line_Item_Bold.Size, System.Drawing.FontStyle.Bold), Brushes.Black, DescRect, sf3)
                            Draw_With_Temp_Font(e.Graphics, "Free", New Font(Fnt_Rate.Name, Fnt_Rate.Size + 1, System.Drawing.FontStyle.Bold), Brushes.Black, QtyRect, sf2)
                        End If

                        ' When a row has both quantities, a 15 px sub-row is added below it. The
                        ' free quantity goes in the quantity column, which is BnoRect.Left wide,
                        ' and "Free Qty" goes in the description column. Because DescRect is now
                        ' this short rectangle, the next row starts 15 px lower.
                        If Dcpt_Aux_Qty > 0 And Dcpt_Qty > 0 Then
                            tempStr = Format(Dcpt_Aux_Qty, IIf(Dcpt_Decimal = 0, "#0", "#0." & New String("0", Dcpt_Decimal)))

                            Top_Start = DescRect.Top + DescRect.Height
                            DescRect = New Rectangle(Left_Start, Top_Start, BnoRect.Left, 15)
                            BnoRect = New Rectangle(BnoRect.Left, DescRect.Top, BnoRect.Width, 15)
                            QtyRect = New Rectangle(QtyRect.Left, BnoRect.Top, QtyRect.Width, 15)
                            prn_HdrStr = "Free Qty"
                            Draw_With_Temp_Font(e.Graphics, prn_HdrStr, New Font(Fnt_Normal.Name, Fnt_Normal.Size + 1, System.Drawing.FontStyle.Bold), Brushes.Black, BnoRect, sf1)
                            Draw_With_Temp_Font(e.Graphics, tempStr, New Font(Fnt_Inv_Line_Item_Bold.Name, Fnt_Inv_Line_Item_Bold.Size + 1, System.Drawing.FontStyle.Bold), Brushes.Black, DescRect, sf3)

                        End If

                    End If
                    Total_Cess_Amount = Total_Cess_Amount + Prn_flt_amount2
                    Total_Summary = Total_Summary + Prn_flt_amount3 + Net_flt_gross


                ElseIf Not (Val(Dv_Dtl(tmpcntr1).Item("Bill_Void_Qty").ToString & "") = 0) Then
                    Dcpt_Item_Code = Val(Dv_Dtl(tmpcntr1).Item("Bill_Item_Code").ToString & "")

                    tempStr1 = String.Empty
                    ' For a void row the void quantity stands in for the quantity. It is not added
                    ' to total_Qty.
                    Dcpt_Qty = Val(Dv_Dtl(tmpcntr1).Item("Bill_Void_Qty").ToString & "")
                    row_Cntr = Val(Dv_Dtl(tmpcntr1).Item("Bill_Ord_No").ToString & "")
                    ordertype_ind = Dv_Dtl_Note.Find(Val(Dv_Dtl(tmpcntr1).Item("Bill_Sno").ToString & ""))
                    Msg_Frmt = ""


                    ordertype_ind = Dv_Item.Find(Dcpt_Item_Code)
                    Dcpt_Decimal = 0
                    Lang_short_Name = String.Empty
                    If ordertype_ind >= 0 Then
                        Dcpt_Decimal = Val(Dv_Item(ordertype_ind).Item("item_decimal").ToString & "")
                        tempStr1 = Trim(Dv_Item(ordertype_ind).Item("Item_Name").ToString & "").ToUpper
                        If Trim(Dv_Item(ordertype_ind).Item("Item_ID").ToString & "") <> "0" And Prop_Regional_Langauge <> String.Empty And Trim(Dv_Item(ordertype_ind).Item("item_lngShort_Name").ToString & "") <> "" Then
                            Lang_short_Name = Trim(Dv_Item(ordertype_ind).Item("item_lngShort_Name").ToString & "")
                        End If
                    End If

                    If Prn_Rate_Disc < Prn_Rate_Actual_Disc Then
                        Prn_Rate_Disc = Prn_Rate_Actual_Disc
                    End If
                    disp_SerialNo = disp_SerialNo + 1

                    ' Only positive void quantities are drawn, but every void row is already
                    ' counted in disp_SerialNo.
                    If Dcpt_Qty > 0 Then

                        tempStr = Format(Dcpt_Qty, IIf(Dcpt_Decimal = 0, "#0", "#0." & New String("0", Dcpt_Decimal)))
                        If Dcpt_Decimal > Prop_DecPlace Then
                            Prop_DecPlace = Dcpt_Decimal
                        End If
                        prn_HdrStr = LSet(Mid(tempStr1, 1, Pbm_Width - 22), Pbm_Width - 22) & RSet(Format((Prn_Rate_Actual_Disc), Format_AmtWithPaise), 7) & RSet(tempStr, 7) & RSet(Format(Prn_flt_amount2, Format_AmtWithPaise), 8)

                        Top_Start = DescRect.Top + DescRect.Height
                        If disp_SerialNo > 1 Then
                            Pen_Rect.Color = Color.Gray
                            Pen_Rect.DashStyle = Drawing2D.DashStyle.Dot

                            e.Graphics.DrawLine(Pen_Rect, Left_Start, Top_Start, Pbm_Width, Top_Start)
                        End If
                        DescRect = New Rectangle(Left_Start, Top_Start, Pbm_Width * 0.17, Line_Height)
                        BnoRect = New Rectangle(DescRect.Left + DescRect.Width, DescRect.Top, Pbm_Width * 0.73, Line_Height)
                        QtyRect = New Rectangle(BnoRect.Left + BnoRect.Width, BnoRect.Top, Pbm_Width * 0.1, Line_Height)

                        Fnt_Normal = Fnt_Head_Bold
                        Fnt_Inv_Line_Item_Bold = Fnt_Head_Bold
                        Fnt_Rate = Fnt_Head_Bold

                        If Dcpt_Qty > 0 Then

                            If Lang_short_Name <> "" Then
                                Draw_With_Temp_Font(e.Graphics, Lang_short_Name, New Font(Prop_Regional_Langauge, KOT_Print_Ini.Language_Font_Size, Fnt_Head_Bold.Style), Brushes.Black, BnoRect, sf1)
                            Else
                                e.Graphics.DrawString(tempStr1, Fnt_Normal, Brushes.Black, BnoRect, sf1)
                            End If

                            ' "Void" takes the place of the quantity, and the row's order number
                            ' is always shown on the right, whatever MaxBno is.
                            Draw_With_Temp_Font(e.Graphics, "Void", New Font(Font_StyleNm, Font_Size, System.Drawing.FontStyle.Bold), Brushes.Black, DescRect, sf3)
                            Draw_With_Temp_Font(e.Graphics, Val(row_Cntr), New Font(Font_StyleNm, 10, System.Drawing.FontStyle.Regular), Brushes.Black, QtyRect, sf2)
                            If Msg_Frmt <> "" Then
                                Top_Start = DescRect.Top + DescRect.Height
                                DescRect = New Rectangle(Left_Start, Top_Start, Pbm_Width, Line_Height)
                                Draw_With_Temp_Font(e.Graphics, Msg_Frmt, New Font(Font_StyleNm, Font_Size, System.Drawing.FontStyle.Regular), Brushes.Black, DescRect, sf3)

                            End If

                        End If


                    End If

                End If

            Next
            ' The height runs from the column header's top to the bottom of the last drawn
            ' rectangle. With a header at 200 and a last 30 px row at 320, the height is 150. If
            ' no rows were drawn, the outline covers only the header.
            Dtl_Rect = New Rectangle(Dtl_Rect.Left, Dtl_Rect.Top, Dtl_Rect.Width, Top_Start + QtyRect.Height - Dtl_Rect.Top)
            e.Graphics.DrawRectangle(Pens.Gray, Dtl_Rect)

            ' The totals strip starts 3 px below the item outline.
            Top_Start = Dtl_Rect.Top + Dtl_Rect.Height + 3
            Line_Height = 30
            ' The strip appears only when the setting allows it and at least one ordered quantity
            ' was summed. Its four cells take 20%, 30%, 20% and 30% of the width.
            If KOT_Print_Ini.Print_Tot_Qty And total_Qty <> 0 Then
                Rect_Area = New Rectangle(Left_Start, Top_Start, Pbm_Width, Line_Height)
                Pen_Rect.Color = Color.Gray
                ' The pen is set back to solid here because the item separators left it dotted.
                Pen_Rect.DashStyle = Drawing2D.DashStyle.Solid
                e.Graphics.DrawRectangle(Pen_Rect, Rect_Area)

                tempStr = Format(total_Qty, IIf(Prop_DecPlace = 0, "#0", "#0." & New String("0", Prop_DecPlace)))

                prn_HdrStr = "Qty : "
                DescRect = New Rectangle(Left_Start, Top_Start, Pbm_Width * 0.5 * 0.4, Line_Height)

                If KOT_Print_Ini.Print_Tot_Qty Then
                    e.Graphics.DrawString(prn_HdrStr, Fnt_Head_Bold, Brushes.Black, DescRect, sf1)

                End If
                prn_HdrStr = tempStr
                DescRect = New Rectangle(DescRect.Left + DescRect.Width, Top_Start, Pbm_Width * 0.5 * 0.6, Line_Height)
                Fnt_Head_Bold = Replace_Print_Font(Fnt_Head_Bold, New Font(Font_StyleNm, Font_Size, System.Drawing.FontStyle.Bold))
                If KOT_Print_Ini.Print_Tot_Qty Then
                    e.Graphics.DrawString(prn_HdrStr, Fnt_Head_Bold, Brushes.Black, DescRect, sf1)

                End If
                prn_HdrStr = "Items : "
                DescRect = New Rectangle(DescRect.Left + DescRect.Width, Top_Start, Pbm_Width * 0.5 * 0.4, Line_Height)
                Fnt_Head_Bold = Replace_Print_Font(Fnt_Head_Bold, New Font(Font_StyleNm, Font_Size, System.Drawing.FontStyle.Regular))
                e.Graphics.DrawString(prn_HdrStr, Fnt_Head_Bold, Brushes.Black, DescRect, sf1)
                ' The item count is disp_SerialNo. It includes void rows and rows with zero
                ' quantities, not just the rows that show a quantity.
                prn_HdrStr = CStr(disp_SerialNo)
                DescRect = New Rectangle(DescRect.Left + DescRect.Width, Top_Start, Pbm_Width * 0.5 * 0.6, Line_Height)
                Fnt_Head_Bold = Replace_Print_Font(Fnt_Head_Bold, New Font(Font_StyleNm, Font_Size, System.Drawing.FontStyle.Bold))
                e.Graphics.DrawString(prn_HdrStr, Fnt_Head_Bold, Brushes.Black, DescRect, sf1)
            End If

            ' The cursor moves down one 30 px line whether or not the totals strip was drawn.
            Top_Start = Top_Start + Line_Height
            ' Only the first row of Dv_Note is printed, and only when its text is non-empty. The
            ' box is two lines tall with a fixed 45 px label cell.
            If Dv_Note.Count > 0 Then
                If Dv_Note(0).Item("Bill_Note").ToString <> String.Empty Then

                    Rect_Area = New Rectangle(Left_Start, Top_Start, Pbm_Width, Line_Height * 2)
                    Pen_Rect.Color = Color.Gray

                    e.Graphics.DrawRectangle(Pen_Rect, Rect_Area)
                    DescRect = New Rectangle(Left_Start, Top_Start, 45, Line_Height * 2)
                    Summary_Rect = New Rectangle(DescRect.Left + DescRect.Width, DescRect.Top, Pbm_Width - DescRect.Width, Line_Height * 2)

                    prn_HdrStr = "Note"
                    Fnt_Head_Bold = Replace_Print_Font(Fnt_Head_Bold, New Font(Font_StyleNm, Font_Size, System.Drawing.FontStyle.Bold))
                    Pen_Rect.Color = Color.Gray
                    e.Graphics.DrawRectangle(Pen_Rect, DescRect)
                    e.Graphics.DrawString(prn_HdrStr, Fnt_Head_Bold, Brushes.Black, DescRect, sf1)

                    prn_HdrStr = Dv_Note(0).Item("Bill_Note").ToString
                    Fnt_Head_Bold = Replace_Print_Font(Fnt_Head_Bold, New Font(Font_StyleNm, Font_Size + 1, System.Drawing.FontStyle.Bold))
                    e.Graphics.DrawString(prn_HdrStr, Fnt_Head_Bold, Brushes.Black, Summary_Rect, sf1)

                    Fnt_Head_Bold = Replace_Print_Font(Fnt_Head_Bold, New Font(Font_StyleNm, Font_Size, System.Drawing.FontStyle.Regular))
                    Top_Start = Rect_Area.Top + Rect_Area.Height

                End If
            End If

            ' The order type is looked up again, this time also reading Order_Parent_Type. That
            ' value decides the customer block below and stays 0 when the lookup fails.
            prn_HdrStr = ""
            prn_HdrStr = Val(Dv_Head(0).Item("Bill_Order_Type").ToString)
            ordertype_ind = Dv_Order_Type.Find(prn_HdrStr)
            prn_HdrStr = ""

            If ordertype_ind >= 0 Then
                prn_HdrStr = Dv_Order_Type(ordertype_ind).Item("Order_Type_Name").ToString & ""
                ordertype = Val(Dv_Order_Type(ordertype_ind).Item("Order_Parent_Type").ToString & "")

            End If
            Fnt_Head_Bold = Replace_Print_Font(Fnt_Head_Bold, New Font(Font_StyleNm, Font_Size, System.Drawing.FontStyle.Bold))
            ' The footer splits the width in half. The order-type name goes on the left, and
            ' "Table: <id>" is right-aligned on the right. Both cells are two lines tall.
            DescRect = New Rectangle(Left_Start, Top_Start, Pbm_Width * 0.5, Line_Height * 2)
            Summary_Rect = New Rectangle(DescRect.Left + DescRect.Width, DescRect.Top, Pbm_Width - DescRect.Width, Line_Height * 2)
            e.Graphics.DrawString(prn_HdrStr, Fnt_Head_Bold, Brushes.Black, DescRect, sf1)

            prn_HdrStr = Val(Dv_Head(0).Item("Bill_Table_No").ToString)
            ordertype_ind = Dv_Table_Mast.Find(prn_HdrStr)
            prn_HdrStr = ""
            If ordertype_ind >= 0 Then
                prn_HdrStr = "Table: " & Dv_Table_Mast(ordertype_ind).Item("Table_ID").ToString & ""
            End If
            e.Graphics.DrawString(prn_HdrStr, Fnt_Head_Bold, Brushes.Black, Summary_Rect, sf2)
            Fnt_Head_Bold = Replace_Print_Font(Fnt_Head_Bold, New Font(Font_StyleNm, Font_Size, System.Drawing.FontStyle.Regular))

            ' Parent type 2 prints the customer's name and, if the sales setting allows it, their
            ' mobile number. These print only when a customer row exists, and each line is cut to
            ' at most Pbm_Width characters.
            If Val(ordertype) = 2 Then 'TABLE BASE

                ' From here on a line is 20 px, so the first step down is 40 px from the footer's
                ' top.
                Line_Height = 20
                If Dv_Cust.Count > 0 Then
                    Top_Start = Top_Start + Line_Height * 2
                    If Dv_Cust(0).Item("Cust_Name").ToString <> String.Empty Then
                        prn_HdrStr = Mid(Dv_Cust(0).Item("Cust_Name").ToString, 1, Pbm_Width)
                        Rect_Area = New Rectangle(Left_Start, Top_Start, Pbm_Width, Line_Height)
                        e.Graphics.DrawString(prn_HdrStr, Fnt_Head_Bold, Brushes.Black, Rect_Area, sf1)
                        Top_Start = Top_Start + Line_Height
                    End If
                    Fnt_Head_Bold = Replace_Print_Font(Fnt_Head_Bold, New Font(Font_StyleNm, Font_Size, System.Drawing.FontStyle.Regular))

                    If Sales_Print_Ini.Print_Cust_Phone Then
                        If Dv_Cust(0).Item("Cust_Mobile").ToString <> String.Empty Then
                            prn_HdrStr = Mid(Dv_Cust(0).Item("Cust_Mobile").ToString, 1, Pbm_Width)
                            Rect_Area = New Rectangle(Left_Start, Top_Start, Pbm_Width, Line_Height)
                            e.Graphics.DrawString(prn_HdrStr, Fnt_Head_Bold, Brushes.Black, Rect_Area, sf1)
                            Top_Start = Top_Start + Line_Height
                        End If
                    End If
                End If


            ElseIf Val(ordertype) = 3 Then 'home delivery
                Line_Height = 20
                If Dv_Cust.Count > 0 Then
                    Top_Start = Top_Start + Line_Height * 2
                    If Dv_Cust(0).Item("Cust_Name").ToString <> String.Empty Then
                        prn_HdrStr = Mid(Dv_Cust(0).Item("Cust_Name").ToString, 1, Pbm_Width)
                        Rect_Area = New Rectangle(Left_Start, Top_Start, Pbm_Width, Line_Height)
                        e.Graphics.DrawString(prn_HdrStr, Fnt_Head_Bold, Brushes.Black, Rect_Area, sf1)
                        Top_Start = Top_Start + Line_Height
                    End If
                    Fnt_Head_Bold = Replace_Print_Font(Fnt_Head_Bold, New Font(Font_StyleNm, Font_Size, System.Drawing.FontStyle.Regular))

                    If Sales_Print_Ini.Print_Cust_Phone Then
                        If Dv_Cust(0).Item("Cust_Mobile").ToString <> String.Empty Then
                            prn_HdrStr = Mid(Dv_Cust(0).Item("Cust_Mobile").ToString, 1, Pbm_Width)
                            Rect_Area = New Rectangle(Left_Start, Top_Start, Pbm_Width, Line_Height)
                            e.Graphics.DrawString(prn_HdrStr, Fnt_Head_Bold, Brushes.Black, Rect_Area, sf1)
                            Top_Start = Top_Start + Line_Height
                        End If
                    End If
                Else
                    Top_Start = Top_Start + Line_Height * 2
                    prn_HdrStr = "Ref No :" & Trim(Dv_Head(0).Item("Bill_Ref_No").ToString)
                    Rect_Area = New Rectangle(Left_Start, Top_Start, Pbm_Width, Line_Height)
                    e.Graphics.DrawString(prn_HdrStr, Fnt_Head_Bold, Brushes.Black, Rect_Area, sf1)
                End If
            End If
            ' The loop runs Bottom_Skip + 1 times, so a setting of 2 adds three blank lines. The
            ' step size depends on the branch taken above: 30 px, or 20 px after a customer block.
            ' A negative setting adds no lines.
            For cntr1 As Integer = 0 To KOT_Print_Ini.Bottom_Skip
                Top_Start = Top_Start + Line_Height

            Next

            e.Graphics.DrawString("", Fnt_Head_Bold, Brushes.Black, Left_Start, Top_Start)

            ' PC_Height is a class field. It receives the final cursor position plus one more
            ' line, which is the height of everything drawn.
            PC_Height = Top_Start + Line_Height

        Catch ex As Exception
            ShowErrorMsg("Printing", "Print_PrintPage_Kot_WinPrint_Job_01", ex, "", MsgBoxStyle.Critical)
        Finally
            ' The null check covers failures that happen before the title font is created, such as
            ' an empty Dv_Head.
            If Fnt_Head_Bold IsNot Nothing Then Fnt_Head_Bold.Dispose()
            Pen_Rect.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Fills the area with the pen's colour and disposes the brush that Pen.Brush creates.
    ''' </summary>
    Private Sub Fill_Rect_With_Pen(ByVal Gr As Graphics, ByVal Pn As Pen, ByVal Area As Rectangle)
        ' The fill colour is the pen's current Color, so callers set it before each call. The
        ' reference box uses black, and label cells use light grey.
        Using Fill_Brush As Brush = Pn.Brush
            Gr.FillRectangle(Fill_Brush, Area)
        End Using
    End Sub

End Class
