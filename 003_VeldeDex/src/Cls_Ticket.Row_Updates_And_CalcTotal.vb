' Adds item rows to the ticket's item grid, changes the quantity, note, complimentary discount or
' void state of rows whose Mark_Deliv_Qty cell is 1, and recomputes the bill after each change.
' Bp_Item holds the item rows. Bp_InvTotal holds the totals, read by fixed row index in column 1.
' Each item row has a panel named "Pan_Item_" plus its row index, and these three are kept in
' step. Most edits end in CalcTotal, which runs Mod_WebService.Calc_Total, adjusts cash discount
' and round-off, copies the totals into the bottom labels and Prop_ fields, and raises
' Ticket_Total.
Partial Class Cls_Ticket
    Inherits Panel
#Region "Public_procedures"

    ''' <summary>
    ''' Appends one row built from the first record of Dv. A Bill_Ord_No of 0 means the item is
    ''' being added now: weighable items take the scanned weight, stock is shown, totals and offers
    ''' are recalculated and the new panel is selected. A nonzero Bill_Ord_No marks the row
    ''' "SUBMITTED" and skips the totals.
    ''' </summary>
    Public Sub New_Row(ByVal Dv As DataView, ByVal Def_Qty As Double, ByVal Bill_Ord_No As Integer, ByVal Bill_Ord_Time As String)
        Dim Dot_Cnt As Integer, Qty_txt As String
        Dim Rate_Val As Double = 0.0
        Dim pan_Itm As New Cls_ItemPanel
        Try
            ' A locked ticket or a disabled item panel leaves the grid untouched.
            If Is_Ticket_Locked() Then Exit Sub
            If Not Is_Pan_Item_Enabled() Then Exit Sub
            Item_Dv = Dv
            With Bp_Item
                ' Obj_New_Pan_Order is called only for an empty grid or when the last row's RefNo
                ' differs, so consecutive rows of one order share one order header; for example, a
                ' last RefNo of 5 and a new order 6 adds a header.
                If .RowCount = 0 Then
                    Obj_New_Pan_Order(Bill_Ord_No, Bill_Ord_Time)
                Else
                    If Val(.Item("RefNo", Bp_Item.RowCount - 1).Value) <> Bill_Ord_No Then
                        Obj_New_Pan_Order(Bill_Ord_No, Bill_Ord_Time)
                    End If
                End If
                Top_Txt_Status.Text = "New Orders"

                .RowCount = .RowCount + 1
                .CurrentCell = .Item("UD_Id", .RowCount - 1)
                ' Rate starts at Item_Selling. Order type 1 uses the table's price level (1 picks
                ' Item_WS_1, 2 picks Item_WS_2), while types 2 and 3 use Item_WS_2. A zero
                ' wholesale rate keeps the selling rate.
                Rate_Val = Val(Item_Dv(0)("Item_Selling") & "")

                If Ticket_Order_Type = 1 Then
                    If Val(Prop_Table_Dv(0)("Table_PriceLevel") & "") = 1 Then
                        If Val(Item_Dv(0)("Item_WS_1") & "") <> 0 Then Rate_Val = Val(Item_Dv(0)("Item_WS_1") & "")
                    ElseIf Val(Prop_Table_Dv(0)("Table_PriceLevel") & "") = 2 Then
                        If Val(Item_Dv(0)("Item_WS_2") & "") <> 0 Then Rate_Val = Val(Item_Dv(0)("Item_WS_2") & "")
                    End If
                ElseIf Ticket_Order_Type = 2 Then
                    If Val(Item_Dv(0)("Item_WS_2") & "") <> 0 Then Rate_Val = Val(Item_Dv(0)("Item_WS_2") & "")
                ElseIf Ticket_Order_Type = 3 Then
                    If Val(Item_Dv(0)("Item_WS_2") & "") <> 0 Then Rate_Val = Val(Item_Dv(0)("Item_WS_2") & "")
                End If

                Dot_Cnt = 0
                Dot_Cnt = Val(Item_Dv(0)("item_decimal").ToString & "")
                ' When the item allows no decimals, only the part before the dot is kept, so 2.75
                ' becomes 2.
                Dim Qarr As Array = Split(Def_Qty, ".")
                If Dot_Cnt = 0 Then
                    Def_Qty = Val(Qarr(0))
                End If

                If Val(Bill_Ord_No) = 0 Then   'SUBMIT ORDER AFTER QUANTITY
                    ' A weighable item's quantity is the scanned scale value, or 0 when none was
                    ' scanned; the scan is reset after use so the next weighable item cannot reuse
                    ' it.
                    If Val(Item_Dv(0)("Item_Is_Weighable").ToString) = 1 Then
                        Def_Qty = 0
                        If Val(My_GlobVar.Var_Scanned_Weighing_Scale) <> 0 Then
                            Def_Qty = Val(My_GlobVar.Var_Scanned_Weighing_Scale)
                            My_GlobVar.Var_Scanned_Weighing_Scale = 0
                        End If
                    End If
                End If

                ' Dot_Cnt sets the decimals shown: 3 gives "#0.000", so 1.5 shows as "1.500".
                Qty_txt = Format(Def_Qty, IIf(Dot_Cnt = 0, "#0", "#0." & New String("0", Dot_Cnt)))
                .Item("Sno", .RowCount - 1).Value = .RowCount
                .Item("Code", .RowCount - 1).Value = Item_Dv(0)("Item_Code") & ""
                .Item("UD_Id", .RowCount - 1).Value = Item_Dv(0)("Item_Code") & ""
                .Item("Name", .RowCount - 1).Value = Item_Dv(0)("Item_Name") & ""
                .Item("Qty", .RowCount - 1).Value = Qty_txt
                .Item("Rate", .RowCount - 1).Value = Format(Rate_Val, Format_AmtWithPaise)
                .Item("Selling", .RowCount - 1).Value = Format(Rate_Val, Format_AmtWithPaise)
                .Item("Mrp", .RowCount - 1).Value = Val(Item_Dv(0)("Item_Mrp").ToString).ToString(Format_AmtWithPaise)
                ' Amount starts as one unit's rate; only the Bill_Ord_No 0 path recalculates it
                ' through CalcTotal.
                .Item("Amount", .RowCount - 1).Value = Format(Rate_Val, Format_AmtWithPaise)
                .Item("Tax_IE", .RowCount - 1).Value = Val(Item_Dv(0)("Item_Tax_IE").ToString)
                .Item("Tax_Perc", .RowCount - 1).Value = Format(Val(Item_Dv(0)("Sal_Tax_Perc") & ""), "#0.00")

                .Item("Item_Discount_Perc_1", .RowCount - 1).Value = Val(Item_Dv(0)("Item_Disc_Perc").ToString).ToString("#0.00")

                ' Discount type 2 means the stored value is an amount, so it moves from the
                ' percent column to the amount column.
                If Val(Item_Dv(0)("Item_Disc_Type").ToString) = 2 Then
                    .Item("Item_Discount_Amt_1", .RowCount - 1).Value = .Item("Item_Discount_Perc_1", .RowCount - 1).Value
                    .Item("Item_Discount_Perc_1", .RowCount - 1).Value = ""
                End If
                .Item("Decimal_Point", .RowCount - 1).Value = Item_Dv(0)("Item_Decimal").ToString
                .Item("Item_Weight", .RowCount - 1).Value = Item_Dv(0)("Item_Weight").ToString
                .Item("Allow_Neg_Stock", .RowCount - 1).Value = Item_Dv(0)("Item_Allow_Neg").ToString
                .Item("Allow_Rate_Edit", .RowCount - 1).Value = Item_Dv(0)("Item_Allow_EditRate").ToString
                .Item("Allow_Discount", .RowCount - 1).Value = Item_Dv(0)("Item_Allow_Discount").ToString
                .Item("Allow_Loyalty", .RowCount - 1).Value = Item_Dv(0)("Item_Allow_Loyalty").ToString
                .Item("Item_Type", .RowCount - 1).Value = Item_Dv(0)("Item_Type").ToString
                .Item("Weighing_Scale", .RowCount - 1).Value = Item_Dv(0)("Item_Is_Weighable").ToString
                .Item("Batch_Conf", .RowCount - 1).Value = Item_Dv(0)("Item_Batch_Conf").ToString
                .Item("Exp_Conf", .RowCount - 1).Value = Item_Dv(0)("Item_Exp_Conf").ToString
                .Item("Pkd_Conf", .RowCount - 1).Value = Item_Dv(0)("Item_Pkd_Conf").ToString

                ' Tax_IE 0 selects the exclusive formula; any other value keeps the inclusive one.
                .Item("Formula_Id", .RowCount - 1).Value = Formul_Id_Incl
                If Val(Item_Dv(0)("Item_Tax_IE").ToString) = 0 Then
                    .Item("Formula_Id", .RowCount - 1).Value = Formul_Id_Excl
                End If

                .Item("BatchNo", .RowCount - 1).Value = "NEW"
                .Item("BatchSumId", .RowCount - 1).Value = Val(Item_Dv(0)("Batch_Code").ToString & "")
                ' The configuration can force rate editing on, whatever the item allows.
                If Config_Var_Rate_Edit_N_Bill = True Then .Item("Allow_Rate_Edit", .RowCount - 1).Value = 1
                If Bill_Ord_No = 0 Then   'SUBMIT ORDER AFTER QUANTITY
                    If Prop_Show_Stock = True Then
                        ' Current stock is read from Mast_Item_Batch by the row's BatchSumId and
                        ' formatted with the same decimals as the quantity.
                        Dim Fill_Stock As Double = Con.GetValue("Select batch_cur_Stock from Mast_Item_Batch where Batch_Code = " & Val(.Item("BatchSumId", .RowCount - 1).Value & ""))
                        Qty_txt = Format(Fill_Stock, IIf(Dot_Cnt = 0, "#0", "#0." & New String("0", Dot_Cnt)))
                        .Item("Stock", .RowCount - 1).Value = Qty_txt
                    End If
                End If

                .Item("RefNo", .RowCount - 1).Value = Bill_Ord_No
                If Val(Bill_Ord_No) > 0 Then .Item("BatchNo", .RowCount - 1).Value = "SUBMITTED"
                If Bill_Ord_No = 0 Then  'SUBMIT ORDER AFTER QUANTITY
                    CalcTotal(Bp_Item, .Get_Column_Index("Qty"), .RowCount - 1, "", Bp_InvTotal, False, False, 2)
                    Apply_Ticket_Offers()
                    Check_Selected(True)
                End If

                If Val(Bill_Ord_No) = 0 Then   'SUBMIT ORDER AFTER QUANTITY
                    ' The new row's panel is found by its row index and marked selected.
                    pan_Itm = Pan_Fill.Controls("Pan_Item_" & .RowCount - 1)
                    pan_Itm.IsSelected = True
                End If
            End With
        Catch ex As Exception
            Call ShowErrorMsg(ex.Message, Name & " - New_Row")
        End Try
    End Sub

    ''' <summary>
    ''' Acts only on the first row with Mark_Deliv_Qty 1, then exits the loop. With IsAdd, Qty is
    ''' added to the current quantity; otherwise it replaces the quantity and the panel is
    ''' deselected. Any result of 0 or below becomes 1, so 2 plus -3 gives 1.
    ''' </summary>
    Public Sub Update_Qty(ByVal Qty As Double, ByVal IsAdd As Boolean)
        Dim pan_Itm As New Cls_ItemPanel
        Try
            With Bp_Item
                For Ro As Integer = 0 To .RowCount - 1
                    If Val(.Item("Mark_Deliv_Qty", Ro).Value) <> 1 Then Continue For
                    If IsAdd = True Then
                        Qty = Val(.Item("Qty", Ro).Value) + Qty
                    Else
                        pan_Itm = Pan_Fill.Controls("Pan_Item_" & Ro)
                        pan_Itm.IsSelected = False
                    End If
                    If Qty <= 0 Then Qty = 1
                    ' The Return_Qty tag keeps the quantity from before the first edit and is
                    ' cleared once the quantity returns to it: 3 changed to 5 stores 3, and
                    ' setting it back to 3 clears the tag.
                    If Val(.Item("Return_Qty", Ro).Tag & "") = 0 Then
                        .Item("Return_Qty", Ro).Tag = Val(.Item("Qty", Ro).Value)
                    End If
                    .Item("Qty", Ro).Value = Qty
                    If Val(.Item("Return_Qty", Ro).Tag & "") = Val(.Item("Qty", Ro).Value) Then
                        .Item("Return_Qty", Ro).Tag = ""
                    End If
                    ' Totals are recalculated from the Qty column and ticket offers are reapplied
                    ' after each change.
                    CalcTotal(Bp_Item, .Get_Column_Index("Qty"), Ro, "", Bp_InvTotal, False, False, 2)
                    Apply_Ticket_Offers()
                    Exit For
                Next
            End With
        Catch ex As Exception
            Call ShowErrorMsg(ex.Message, Name & " - Update_Qty")
        End Try

    End Sub

    ''' <summary>
    ''' Stores the note in the Cust_Offer_Name tag of every marked row and reports it through
    ''' Obj_ValueChanged. It then clears the selection.
    ''' </summary>
    Public Sub Update_Item_Note(ByVal Note As String)
        With Bp_Item
            For Ro As Integer = 0 To .RowCount - 1
                If Val(.Item("Mark_Deliv_Qty", Ro).Value) = 1 Then
                    .Item("Cust_Offer_Name", Ro).Tag = Note
                    Call Obj_ValueChanged("Cust_Offer_Name".ToUpper, Ro, Note)
                End If
            Next
            Remove_Selected_Item()
        End With
    End Sub

    ''' <summary>
    ''' Returns the note of the first marked row, or an empty string when no row is marked.
    ''' </summary>
    Private Function Get_ItemNote() As String
        With Bp_Item
            For Ro As Integer = 0 To .RowCount - 1
                If Val(.Item("Mark_Deliv_Qty", Ro).Value) = 1 Then
                    Return .Item("Cust_Offer_Name", Ro).Tag
                End If
            Next
        End With
        Return String.Empty
    End Function

    ''' <summary>
    ''' Sets the bill-level cash discount percent, held in totals row 43, to 100 or back to 0. It
    ''' clears any fixed discount amount and recalculates the header. Only complimenting is blocked
    ''' by a disabled item panel; removing it is not.
    ''' </summary>
    Public Sub Update_BillCompliment(ByVal IsComplimented As Boolean)
        If IsComplimented = True And Not Is_Pan_Item_Enabled() Then Exit Sub
        Dim Disc_Perc As Integer = 0
        With Bp_InvTotal
            If IsComplimented = True Then Disc_Perc = 100
            .Item(1, 43).Value = Disc_Perc
            Prop_Cash_Disc_Perc = Disc_Perc
            Prop_Cash_Disc_Amt = 0
            Ticket_Calc_Header()
            Check_Selected(False)
        End With
    End Sub

    ''' <summary>
    ''' Every marked row gets an item discount percent of 100 (or 0) with its discount amount
    ''' cleared. Each row is recalculated separately; ticket offers are not reapplied here.
    ''' </summary>
    Public Sub Update_ItemCompliment(ByVal IsComplimented As Boolean)
        Dim Disc_Perc As Integer = 0
        With Bp_Item
            If IsComplimented = True Then Disc_Perc = 100
            For Ro As Integer = 0 To .RowCount - 1
                If Val(.Item("Mark_Deliv_Qty", Ro).Value) <> 1 Then Continue For
                .Item("Item_Discount_Amt_1", Ro).Value = 0
                .Item("Item_Discount_Perc_1", Ro).Value = Disc_Perc
                CalcTotal(Bp_Item, .Get_Column_Index("UD_Id"), Ro, "", Bp_InvTotal, False, False, 2)
            Next
            Remove_Selected_Item()
        End With
    End Sub

    ''' <summary>
    ''' Void 2 restores each marked row's quantity from Return_Qty. Any other value moves the
    ''' quantity into Return_Qty, mirrored in its tag, and sets Qty to 0; Void 0 also hides the
    ''' row's panel. Every marked panel is deselected and its row recalculated.
    ''' </summary>
    Public Sub Update_Delete(ByVal Void As Integer)
        Dim pan_Itm As New Cls_ItemPanel
        Dim Itm_Cnt As Integer = 0
        With Bp_Item
            Itm_Cnt = 0
            For Ro As Integer = 0 To .RowCount - 1
                If Val(.Item("Mark_Deliv_Qty", Ro).Value) = 1 Then
                    pan_Itm = Pan_Fill.Controls("Pan_Item_" & Ro)
                    pan_Itm.IsSelected = False
                    If Void = 0 Then pan_Itm.Visible = False
                    If Void = 2 Then
                        .Item("Qty", Ro).Value = .Item("Return_Qty", Ro).Value
                        .Item("Return_Qty", Ro).Value = 0
                        .Item("Return_Qty", Ro).Tag = ""
                    Else
                        .Item("Return_Qty", Ro).Value = .Item("Qty", Ro).Value
                        .Item("Return_Qty", Ro).Tag = .Item("Return_Qty", Ro).Value
                        .Item("Qty", Ro).Value = 0
                    End If

                    CalcTotal(Bp_Item, .Get_Column_Index("Qty"), Ro, "", Bp_InvTotal, False, False, 2)
                End If
                ' Counts every row, marked or not, that still has a quantity or belongs to an
                ' order; when none remain, the header buttons are turned off.
                If Val(.Item("Qty", Ro).Value) <> 0 Or Val(.Item("RefNo", Ro).Value) <> 0 Then Itm_Cnt += 1
            Next
            If Itm_Cnt = 0 Then Check_Selected(False)   'set to false header buttons
        End With
    End Sub


#End Region

#Region "CalcTotal"

    ''' <summary>
    ''' Recalculates the totals grid and shows its values. The rows used are 43 and 44 for cash
    ''' discount percent and amount, 54 for tax, 57 and 58 for service tax, 77 and 78 for service
    ''' charge, 81 for loyalty redeem, 90 for round-off and 91 for the total.
    ''' </summary>
    Private Sub CalcTotal(ByVal Sender As Object, ByVal ColIndex As Integer, ByVal RowIndex As Integer, ByVal EditingText As String, ByVal Tot_Grid As Bp_dataGridViewTotal, Optional ByVal RefreshTotal As Boolean = False, Optional ByVal HeaderCalculation As Boolean = False, Optional ByVal Formula_Cat_Code As Integer = 0, Optional ByVal InvTot_EditMode As Boolean = False, Optional ByVal InvTot_EditingText As String = "")
        Try
            Mod_WebService.Calc_Total(Sender, ColIndex, RowIndex, "", Tot_Grid, Prop_Tran_Type, XmlDir, XmlFileName, Tmp_Tran_Table_Name, RefreshTotal, HeaderCalculation, Formula_Cat_Code, Mod_WebService.Recall_TmpData(ActionType, Prop_From_Tran_Type))
            ' The fixed-amount cash discount correction must run before rounding, because it
            ' changes row 91.
            Call_RoundOff_Cash_Discount_Amt(InvTot_EditMode, InvTot_EditingText)
            Dim Round_Val As Double
            With Tot_Grid
                ' Any round-off held in row 90 is taken out of row 91 first, so rounding starts
                ' from the unrounded total. If roundedoff returns 100 for 100.40, row 90 becomes
                ' -0.40 and row 91 becomes 100.00.
                .Item(1, 91).Value = Val(.Item(1, 91).Value) - Val(.Item(1, 90).Value)
                .Item(1, 90).Value = 0
                Round_Val = roundedoff(Val(Config_Var_RoundOff_Paise_Value), .Item(1, 91).Value, Val(Config_Var_RoundOff_Option_Value))
                If Round_Val <> Val(.Item(1, 91).Value) Then
                    .Item(1, 90).Value = Math.Round(Val(Round_Val) - Val(.Item(1, 91).Value), 2)
                    .Item(1, 91).Value = Format(Round_Val, Format_AmtWithPaise)
                End If
            End With

            Bot_Lbl_Discount.Text = "Discount"
            ' The percentage appears in the label only when a cash discount percent is set.
            If Val(Prop_Cash_Disc_Perc) <> 0 Then
                Bot_Lbl_Discount.Text = "Discount ("
                Bot_Lbl_Discount.Text &= Format(Val(Tot_Grid.Item(1, 43).Value & ""), "#0.00") & "%"
                Bot_Lbl_Discount.Text &= ")"
            End If
            Bot_Txt_Discount.Text = Format(Val(Tot_Grid.Item(1, 44).Value & ""), Format_AmtWithPaise)
            Bot_Txt_LoyRedeem.Text = Format(Val(Tot_Grid.Item(1, 81).Value & ""), Format_AmtWithPaise)
            Bot_Txt_Tax.Text = Format(Val(Tot_Grid.Item(1, 54).Value & ""), Format_AmtWithPaise)

            Bot_Lbl_SrvTax.Text = "Srv Tax"
            If Val(Prop_SrvTax_Perc) <> 0 Then
                Bot_Lbl_SrvTax.Text = "Srv Tax ("
                Bot_Lbl_SrvTax.Text &= Format(Val(Tot_Grid.Item(1, 57).Value & ""), "#0.00") & "%"
                Bot_Lbl_SrvTax.Text &= ")"
            End If
            Bot_Txt_SrvTax.Text = Format(Val(Tot_Grid.Item(1, 58).Value & ""), Format_AmtWithPaise)

            Bot_Lbl_SrvChrg.Text = "Srv Charge"
            ' Order types 2 and 3 call the charge a packing charge, and a delivery charge
            ' overrides both.
            If Prop_Order_Type = 2 Or Prop_Order_Type = 3 Then Bot_Lbl_SrvChrg.Text = "Packing Charge"
            If Prop_is_DelivChrg Then Bot_Lbl_SrvChrg.Text = "Delivery Charge"
            If Val(Prop_SrvChrg_Perc) <> 0 Then
                Bot_Lbl_SrvChrg.Text &= " ("
                Bot_Lbl_SrvChrg.Text &= Format(Val(Tot_Grid.Item(1, 77).Value & ""), "#0.00") & "%"
                Bot_Lbl_SrvChrg.Text &= ")"
            End If
            Bot_Txt_SrvChrg.Text = Format(Val(Tot_Grid.Item(1, 78).Value & ""), Format_AmtWithPaise)
            Bot_Txt_RoundOff.Text = Format(Val(Tot_Grid.Item(1, 90).Value & ""), Format_AmtWithPaise)
            Bot_Txt_Total.Text = Format(Val(Tot_Grid.Item(1, 91).Value & ""), Format_AmtWithPaise)
            ' The balance shown starts equal to the rounded total.
            Bot_Txt_Balance.Text = Bot_Txt_Total.Text

            ' The Prop_ amounts are parsed back from the formatted text, so they carry the
            ' displayed rounding.
            Prop_Cash_Disc_Amt = CDbl(Bot_Txt_Discount.Text)
            Prop_Redeem_Dis = CDbl(Bot_Txt_LoyRedeem.Text)
            Prop_Tax_Amt = CDbl(Bot_Txt_Tax.Text)
            Prop_RoundOff_Amt = CDbl(Bot_Txt_RoundOff.Text)
            Prop_SrvTax_Amt = CDbl(Bot_Txt_SrvTax.Text)
            Prop_SrvChrg_Amt = CDbl(Bot_Txt_SrvChrg.Text)
            Show_Hide_Header_panel()
            ' Listeners receive the balance, cash discount amount and percent as strings.
            RaiseEvent Ticket_Total(Bot_Txt_Balance.Text, CStr(Prop_Cash_Disc_Amt), CStr(Prop_Cash_Disc_Perc))
        Catch ex As Exception
            Call ShowErrorMsg(ex.Message, Name & " - CalcTotal")
        End Try
    End Sub

#Region "RoundOff"

    ''' <summary>
    ''' Used when the cash discount is a fixed amount, meaning the percent is 0 and the amount is
    ''' nonzero. The gap between the wanted amount and the computed row 44 is added to the first
    ''' item row's Cash_Discount_Amt_1, and rows 44 and 91 are shifted to match. For example,
    ''' wanting 50 against a computed 49.98 gives a difference of 0.02, so row 44 becomes 50.00 and
    ''' the total drops by 0.02.
    ''' </summary>
    Private Sub Call_RoundOff_Cash_Discount_Amt(ByVal InvTot_EditMode As Boolean, ByVal InvTot_EditingText As String)
        Try
            Dim Diff_Amt As Double
            Dim Disc_Amt As Double = Val(Bp_InvTotal.Item(1, 44).Value)
            ' An "Edit" tag on row 44 means the wanted amount is Prop_Cash_Disc_Amt. The tag is
            ' cleared so this applies once; without it the wanted amount is row 44 itself and the
            ' difference is 0.
            If Bp_InvTotal.Rows(44).Tag & "" = "Edit" Then
                Disc_Amt = Prop_Cash_Disc_Amt
                Bp_InvTotal.Rows(44).Tag = ""
            End If
            If Prop_Cash_Disc_Perc = 0 And Val(Prop_Cash_Disc_Amt) <> 0 Then
                Diff_Amt = Val(Disc_Amt) - Val(Bp_InvTotal.Item(1, 44).Value)
                If Diff_Amt <> 0 Then
                    With Bp_Item
                        .Item("Cash_Discount_Amt_1", 0).Value = Math.Round(Val(.Item("Cash_Discount_Amt_1", 0).Value) + Diff_Amt, 2)
                    End With
                    Bp_InvTotal.Item(1, 44).Value = Format(Val(Bp_InvTotal.Item(1, 44).Value) + Diff_Amt, Format_AmtWithPaise)
                    Bp_InvTotal.Item(1, 91).Value = Format(Val(Bp_InvTotal.Item(1, 91).Value) - Diff_Amt, Format_AmtWithPaise)
                End If
            End If
        Catch ex As Exception
            Call ShowErrorMsg(ex.Message, Name & " - Call_RoundOff_Cash_Discount_Amt")
        End Try
    End Sub

#End Region

#End Region

End Class
