' Keeps a ticket's item panels, grid rows and bottom buttons in step, and loads a saved bill back
' into the ticket. Obj_ValueChanged mirrors grid values onto the matching "Pan_Item_" row panel,
' and Obj_Item_Selected writes panel ticks back into the grid. Obj_Button_Selected turns button
' clicks into the class's events or into update and delete calls. Fill_Bill_Data rebuilds rows
' from stored lines, then totals, discounts, loyalty and status labels in that order. Grid row i
' and panel "Pan_Item_" & i must stay paired throughout.
Imports System
Imports System.IO.Ports
Imports System.Windows.Forms
Imports System.Data
Imports System.Drawing
Imports System.Threading.Thread
Imports System.Data.SqlClient

Partial Public Class Cls_Ticket
    Inherits Panel

#Region " Controls "

#End Region

#Region " Properties "

#End Region


#Region " Variables "

#End Region

#Region " Events "

#End Region

#Region " Events Functions "


#Region " Ticket End"

    ''' <summary>
    ''' Case labels are upper-cased column names, so ColNme is matched in that form; Value is the
    ''' new cell text and RowIndex picks the panel.
    ''' </summary>
    Private Sub Obj_ValueChanged(ByVal ColNme As String, ByVal RowIndex As Integer, ByVal Value As String)
        Dim Obj_Pan_Item As New Cls_ItemPanel
        Try
            Obj_Pan_Item = CType(Pan_Fill.Controls("Pan_Item_" & RowIndex), Cls_ItemPanel)

            Select Case ColNme
                Case "Item_Discount_Perc_1".ToUpper

                    ' Any old ", COMPLIMENT" is stripped before it is re-added, so repeated edits
                    ' never stack it. For example, "B12" with Value "10" becomes "B12, COMPLIMENT"
                    ' in green, and a later "0" restores "B12" in the panel's own colour.
                    Dim Txt_BatchNo As Control = Obj_Pan_Item.Controls("BatchNo")
                    Txt_BatchNo.Text = Replace(Txt_BatchNo.Text, ", COMPLIMENT", "")
                    Txt_BatchNo.ForeColor = Obj_Pan_Item.Get_Forecolour

                    If Val(Value) <> 0 Then
                        Txt_BatchNo.Text &= ", COMPLIMENT"
                        Txt_BatchNo.ForeColor = Color.FromArgb(0, 175, 0)
                    End If
                    Txt_BatchNo = Nothing

                Case "Return_Qty".ToUpper

                    ' Same strip-then-append pattern as the discount case, with ", VOID" in red
                    ' whenever a return quantity is non-zero.
                    Dim Txt_BatchNo As Control = Obj_Pan_Item.Controls("BatchNo")
                    Txt_BatchNo.Text = Replace(Txt_BatchNo.Text, ", VOID", "")
                    Txt_BatchNo.ForeColor = Obj_Pan_Item.Get_Forecolour

                    If Val(Value) <> 0 Then
                        Txt_BatchNo.Text &= ", VOID"
                        Txt_BatchNo.ForeColor = Color.FromArgb(175, 0, 0)
                    End If
                    Txt_BatchNo = Nothing

                Case "Cust_Offer_Name".ToUpper

                    Dim Txt_BatchNo As Control = Obj_Pan_Item.Controls("BatchNo")
                    ' The Tag remembers the last offer appended, so only that exact ", offer"
                    ' suffix is removed before the new one is added.
                    If Trim(Txt_BatchNo.Tag & "") <> "" Then Txt_BatchNo.Text = Replace(Txt_BatchNo.Text, ", " & Txt_BatchNo.Tag, "")
                    Txt_BatchNo.ForeColor = Obj_Pan_Item.Get_Forecolour

                    If Trim(Value) <> "" Then
                        Txt_BatchNo.Text &= ", " & Value
                        Txt_BatchNo.Tag = Value
                        Txt_BatchNo.ForeColor = Color.FromArgb(0, 0, 0)
                    End If
                    Txt_BatchNo = Nothing


                Case "Stock".ToUpper

                    ' A zero stock is shown as blank rather than "0".
                    If Prop_Show_Stock = True Then
                        Dim Txt_Stock As Control = Obj_Pan_Item.Controls("Stock")
                        Txt_Stock.Text = ""
                        If Val(Value) <> 0 Then Txt_Stock.Text = Value
                        Txt_Stock = Nothing
                    End If

            End Select

            ' Copies the value into any panel control keyed by the column name; stock is skipped
            ' here because the case above already decided between blank and the value.
            If Obj_Pan_Item.Controls.IndexOfKey(ColNme) >= 0 Then
                Dim tbx As Control = Obj_Pan_Item.Controls(ColNme)
                If ColNme = "Stock".ToUpper Then
                Else
                    tbx.Text = Value & ""
                End If
                tbx = Nothing
            End If

        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Obj_ValueChanged")
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing on a locked ticket; otherwise stores the tick as 1 or 0 in the row's
    ''' Mark_Deliv_Qty cell, then Check_Selected re-evaluates the selection.
    ''' </summary>
    Private Sub Obj_Item_Selected(ByVal Name As String, ByVal RowIdex As Integer, ByVal Is_Selected As Boolean)
        Try
            If Is_Ticket_Locked() Then
                Exit Sub
            End If

            With Bp_Item
                Dim t As Integer = 0
                If Is_Selected = True Then t = 1
                .Item("Mark_Deliv_Qty", RowIdex).Value = t
            End With

            Check_Selected(False)
        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Obj_Item_Selected")
        End Try
    End Sub

    ''' <summary>
    ''' Dispatches on the sender's Name through late binding. Settle is checked on its own, so it
    ''' runs before the Update/Exit/NewTicket/Print/Clear chain.
    ''' </summary>
    Private Sub Obj_Button_Selected(ByVal sender As Object, ByVal Dv As DataView)
        If sender.name = Bot_Btn_Settle.Name Then
            RaiseEvent Settlment_Selected()
        End If

        If sender.name = Bot_Btn_Update.Name Then
            ' A non-empty result from UpdateData stops here, so the ticket is not closed.
            If UpdateData() <> "" Then Exit Sub

            ' An empty tag on the Update button means the ticket closes after saving; the Print
            ' button is first reset to its default tag and "F7 Print" label.
            If sender.tag = "" Then
                Bot_Btn_Print.Tag = "1088"
                Bot_Btn_Print.Label_Text = "F7 Print"
                RaiseEvent Ticket_Exit(False, False, Prop_Bill_No)
            End If

        ElseIf sender.name = Bot_Btn_Exit.Name Then
            Bot_Btn_Print.Tag = "1088"
            Bot_Btn_Print.Label_Text = "F7 Print"
            RaiseEvent Ticket_Exit(False, True, Prop_Bill_No)

        ElseIf sender.name = Bot_Btn_NewTicket.Name Then
            ' Disabled before the event is raised so it cannot be pressed twice; Fill_Bill_Data
            ' enables it again.
            CType(sender, Cls_Button).Enabled = False
            RaiseEvent Ticket_Function(sender.tag)

        ElseIf sender.name = Bot_Btn_Print.Name Then
            RaiseEvent Ticket_Function(sender.tag)

        ElseIf sender.Name = Bot_Btn_Clear.Name Then

            ' Once a payment result is recorded, clearing is refused.
            If Ticket_Paym_Result <> "" Then
                Bp_Confirm("<SIZE=10><B>Payment entry done</B>" & vbLf & vbLf & "Clear cannot be possible...</SIZE>", "Clear", MessageBoxIcon.Asterisk)

            Else

                With Bp_Item
                    ' Marks every row whose RefNo is 0, then deletes the marked rows. Each call
                    ' goes through Obj_Item_Selected, so a locked ticket marks nothing.
                    For i As Integer = 0 To .RowCount - 1
                        If Val(.Item("RefNo", i).Value) = 0 Then
                            Obj_Item_Selected("Pan_Item_" & i, i, True)
                        End If
                    Next

                    Update_Delete(0)
                End With

            End If

        End If
    End Sub

    Private Sub Weighing_Scale_Port_Read_Data(ByVal Result As String)

        Try
            ' Val reads only the leading number, so "1.250kg" stores 1.25 and text with no leading
            ' digits stores 0.
            My_GlobVar.Var_Scanned_Weighing_Scale = Val(Result)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Weighing_Scale_Port_Read_Data", ex, "", MsgBoxStyle.Critical)
        End Try

    End Sub

#End Region

#End Region

#Region " General Functions "

    ''' <summary>
    ''' A ticket counts as locked whenever the status box carries any non-blank Tag; &amp; "" turns
    ''' a Nothing Tag into "".
    ''' </summary>
    Public Function Is_Ticket_Locked()
        If Trim(Top_Txt_Status.Tag & "") <> "" Then Return True
        Return False
    End Function

    ''' <summary>
    ''' With no item panel present, the answer defaults to enabled.
    ''' </summary>
    Private Function Is_Pan_Item_Enabled()
        If Pan_Item Is Nothing Then Return True
        Return Pan_Item.Enabled
    End Function

    ''' <summary>
    ''' Does nothing for bill number 0. Editing an existing bill reads the sales tables instead of
    ''' the ticket tables. Header fields are taken from the first row of the view, since every row
    ''' carries them.
    ''' </summary>
    Private Sub Fill_Bill_Data()

        Dim Sql_Str As String
        Dim Dv As New DataView
        Dim Dv1 As New DataView

        Dim Inc As Integer = 0
        Dim Time As String = ""
        Dim Obj_Pan_Item As New Cls_ItemPanel

        Dim Head_tbl As String = "Tran_Ticket_Head"
        Dim Dtl_tbl As String = "Tran_Ticket_Dtl"
        Dim Head_Note As String = "Tran_Ticket_Head_Note"
        Dim Dtl_Note As String = "Tran_Ticket_Dtl_Note"

        Try
            If Prop_Bill_No = 0 Then Exit Sub

            If Prop_Is_EditBill = True Then
                Head_tbl = "Tran_Sales_Head"
                Dtl_tbl = "Tran_Sales_Dtl"
                Head_Note = "Tran_Sales_Head_Note"
                Dtl_Note = "Tran_Sales_Dtl_Note"
            End If

            Dv = Fill_Bill_Data_KOT(Head_tbl, Dtl_tbl, Head_Note, Dtl_Note, Prop_Bill_No)

            If Not Val(Dv(0)("Bill_Steward_Code")) = 0 Then
                ' Keeps only the bill's steward from the cached steward table before showing table
                ' data.
                Prop_Steward_Dv = New DataView(Con.Con_DataSet.Tables("Mast_Steward"), "Stew_Code = " & Val(Dv(0)("Bill_Steward_Code")), "", DataViewRowState.CurrentRows)
                Show_Table_Data()
            End If

            '----- Start - Added on 31-Mar-2016
            If Val(Dv(0)("Bill_Cust_Code")) > 0 Then
                Dim Cust_Code As Int64 = Val(Dv(0)("Bill_Cust_Code"))

                Dim Cust_Name As String = Con.GetValue("Select Cust_Name from Mast_Customer where Cust_Code = " & Cust_Code)
                CreateCusTable(Cust_Code, Cust_Name)

                Cust_Dv = Con.Con_DataSet.Tables("Dinein_Bills_Cust").DefaultView

                RaiseEvent Ticket_Cust_Dv(Prop_Cust_Dv)
            End If
            '---- end
            With Bp_Item
                For i As Integer = 0 To Dv.Count - 1
                    ' Each row keeps its own order number, which a re-save writes back.
                    Inc = Val(Dv(i)("Bill_Ord_No") & "")
                    Time = Format(Dv(i)("Bill_Ord_Time"), "hh:mm")

                    If Prop_Is_EditBill = True Then
                    End If

                    ' Assumes the grid starts empty, so the row New_Row adds lands at index i and
                    ' pairs with panel "Pan_Item_" & i used below.
                    New_Row(New DataView(Dv.Table, "Item_Code = " & Val(Dv(i)("Bill_Item_Code") & ""), "", DataViewRowState.CurrentRows), Val(Dv(i)("Bill_Qty") & ""), Inc, Time)

                    .Item("Pkd_Date", i).Value = Dv(i)("Bill_Ord_Time")
                    ' Pkd_Date's Tag carries the void flag and Cust_Offer_Name's Tag the line
                    ' note, alongside their visible values.
                    .Item("Pkd_Date", i).Tag = Val(Dv(i)("Bill_Is_Void") & "")

                    .Item("Return_Qty", i).Value = Val(Dv(i)("Bill_Void_Qty") & "")
                    .Item("Rate", i).Value = Val(Dv(i)("Bill_Selling") & "")

                    .Item("Item_Discount_Perc_1", i).Value = Format(Val(Dv(i)("Bill_Item_Disc_Perc") & ""), "#0.0000")
                    .Item("Item_Discount_Amt_1", i).Value = Format(Val(Dv(i)("Bill_Item_Disc_Amt") & ""), Format_AmtWithPaise)
                    .Item("Tax_Perc", i).Value = Format(Val(Dv(i)("Bill_Vat_Perc") & ""), "#0.00")
                    .Item("Tax_Amt", i).Value = Format(Val(Dv(i)("Bill_Vat_Amt") & ""), Format_AmtWithPaise)
                    .Item("Cash_Discount_Amt_1", i).Value = Format(Val(Dv(i)("Bill_Cash_Disc1_Amt") & ""), Format_AmtWithPaise)

                    .Item("Cust_Offer_Name", i).Tag = Trim(Dv(i)("Bill_Note") & "")

                    .Item("Old_Details", i).Value = "<<Old Details>>"

                    Obj_Pan_Item = CType(Pan_Fill.Controls("Pan_Item_" & i), Cls_ItemPanel)
                    ' Flags the panel as already submitted, so reloaded lines are told apart from
                    ' new ones.
                    Obj_Pan_Item.IsSumbitted = True
                Next
            End With

            Top_lbl_OrdNo.Text = "#" & Val(Dv(0)("Bill_Ref_No") & "")
            ' The label shows the reference number, while its Tag and Prop_Ticket_No hold the bill
            ' number itself.
            Top_lbl_OrdNo.Tag = Prop_Bill_No
            Prop_Ticket_No = Val(Top_lbl_OrdNo.Tag)

            Top_Txt_Status.Text = "Submitted"
            Bot_Btn_NewTicket.Enabled = True

            If Val(Item_Dv(0)("Bill_Is_Printed") & "") = 1 Then
                Show_Ticket_Lock_Status(True)
            End If

            Bot_Btn_Update.Label_Text = "F6 Update"
            ' " KOT" is appended only when KOT is on and the order type is not 3.
            If Prop_With_KOT <> 0 And Prop_Order_Type <> 3 Then Bot_Btn_Update.Label_Text &= " KOT"

            Prop_Bill_time = Dv(0)("Bill_Time")
            Ticket_Note = Dv(0)("Head_Bill_Note") & ""
            Ticket_Unlock_Reason = Dv(0)("Unlock_Note") & ""
            ' A flat discount (no percentage) is its lines' cash discounts, and keeps the percentage it gives them
            ' (row 43): its share of the bill's amount (row 40), so the lines are totalled first.
            CalcTotal(Bp_Item, Bp_Item.Get_Column_Index("Qty"), 0, "", Bp_InvTotal, True, True, 2)
            ' The bill discount is the sum of its lines' cash discounts, e.g. 5 and 7.5 give 12.5.
            ' The head percentage replaces Ticket_Dis_Perc only when it is non-zero.
            Ticket_Dis_Amt = Val(Dv.Table.Compute("Sum(Bill_Cash_Disc1_Amt)", "") & "")
            If Val(Dv(0)("Bill_Cash_Disc1_Perc") & "") <> 0 Then Ticket_Dis_Perc = Val(Dv(0)("Bill_Cash_Disc1_Perc") & "")

            '----
            Ticket_Redeem_Dis = Val(Dv(0)("Bill_Redeem_Dis_amt") & "")
            If Ticket_Redeem_Dis <> 0 Then
                If Prop_Is_EditBill = True Then
                    ' For an edited bill, redemption comes from the loyalty detail rows of
                    ' transaction type 38. The old result table is removed first so the fill
                    ' starts fresh.
                    Sql_Str = "Select LoyPrg_Code, LoyPrg_Cust_Code, LoyPrg_Points from tran_loyaltyprg_dtl with (nolock) where LoyPrg_Tran_No = " & Val(Prop_Bill_No) & " and LoyPrg_Tran_Type = " & 38
                    Con.Remove_DataTable("Fill_Sales_LoyRedeem_Dis", False)
                    Con.Fill_DataSet(Sql_Str, "Fill_Sales_LoyRedeem_Dis", False)

                    Dv1 = New DataView(Con_DataSet.Tables("Fill_Sales_LoyRedeem_Dis"), "", "", DataViewRowState.CurrentRows)
                    If Dv1.Count > 0 Then
                        Ticket_LoyaltyCode = Val(Dv1(0)("LoyPrg_Code") & "")
                        ' Stored points are negated, so a stored -200 becomes 200 redeemed.
                        ' Ticket_LoyaltyName receives the customer code value.
                        Ticket_Loyalty_Redeemed = Val(Dv1(0)("LoyPrg_Points") & "") * -1
                        Ticket_LoyaltyName = Val(Dv1(0)("LoyPrg_Cust_Code") & "")
                    End If

                Else
                    Ticket_LoyaltyCode = Val(Dv(0)("Bill_Redeem_Code") & "")
                    Ticket_Loyalty_Redeemed = Val(Dv(0)("Bill_Redeem_Value") & "")
                    Ticket_LoyaltyName = Val(Dv(0)("Bill_Redeem_Cust") & "")
                End If
            End If

            Ticket_SrvTax_Perc = Val(Dv(0)("Bill_SrvTax_Perc") & "")
            Ticket_SrvChrg_Perc = Val(Dv(0)("Bill_SrvChrg_Perc") & "")
            ' Runs after totals, discounts and percentages are all set, since the header
            ' calculation uses them.
            Ticket_Calc_Header()

            Bp_Item.Fill_Audit_Data(-1)

            Pan_Status.Controls("Panlbl_FirstOrder").Visible = True

            With Status_Txt_FirstOrder
                Dim SpnTime As TimeSpan

                Dim SysTime As DateTime = GetSqlDateTime()
                ' Going through ToString and Parse drops fractions of a second from the server
                ' time.
                SysTime = DateTime.Parse(SysTime.ToString)

                ' Minutes since the first order, rounded by CInt. "hh" is a 12-hour clock, so an
                ' order at 13:40 with server time 14:05 shows "01:40 (25 min)".
                SpnTime = SysTime.Subtract(Date.Parse(Dv(0)("Bill_Ord_Time") & ""))
                .Tag = Format(Dv(0)("Bill_Ord_Time"), "hh:mm")
                .Text = .Tag
                If CInt(SpnTime.TotalMinutes) > 0 Then
                    .Text &= " (" & CInt(SpnTime.TotalMinutes) & " min)"
                End If
            End With

            '----
            If Not Val(Dv(0)("Bill_Ord_No")) = Val(Dv(Dv.Count - 1)("Bill_Ord_No")) Then
                ' Shown only when the first and last rows carry different order numbers, i.e. more
                ' than one order round; it uses the view's last row.
                Pan_Status.Controls("Panlbl_LastOrder").Visible = True
                With Status_Txt_LastOrder
                    Dim SpnTime As New TimeSpan

                    Dim SysTime As DateTime = GetSqlDateTime()
                    SysTime = DateTime.Parse(SysTime.ToString)

                    SpnTime = SysTime.Subtract(Date.Parse(Dv(Dv.Count - 1)("Bill_Ord_Time") & ""))
                    .Tag = Format(Dv(Dv.Count - 1)("Bill_Ord_Time"), "hh:mm")
                    .Text = .Tag
                    If CInt(SpnTime.TotalMinutes) > 0 Then
                        .Text &= " (" & CInt(SpnTime.TotalMinutes) & " min)"
                    End If
                End With
            End If

            ' Refreshes the selection state once all rows are in place.
            Check_Selected(False)

        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Fill_Bill_Data")
        End Try
    End Sub

    ''' <summary>
    ''' Moves the grid's current row by MoveBy and keeps the panel highlight in step with it.
    ''' </summary>
    Public Sub Move_Row(ByVal MoveBy As Integer)
        Dim Obj_Pan_Item As New Cls_ItemPanel
        Try
            With Bp_Item
                If .RowCount = 0 Then Exit Sub

                ' A move outside the grid leaves the row where it is and just re-highlights it.
                ' For example, with 3 rows, current row 2 and MoveBy 1, 2 + 1 = 3 is out of range,
                ' so row 2 stays.
                If .CurrentRow.Index + MoveBy < 0 Or .CurrentRow.Index + MoveBy >= .Rows.Count Then
                    Obj_Pan_Item = CType(Pan_Fill.Controls("Pan_Item_" & Bp_Item.CurrentRow.Index), Cls_ItemPanel)
                    Obj_Pan_Item.IsSelected = True
                    Exit Sub
                End If

                ' The old panel is unhighlighted before the current cell moves within the same
                ' column, then the new row's panel is highlighted.
                Obj_Pan_Item = CType(Pan_Fill.Controls("Pan_Item_" & .CurrentRow.Index), Cls_ItemPanel)
                Obj_Pan_Item.IsSelected = False
                .CurrentCell = .Item(.CurrentCell.ColumnIndex, .CurrentRow.Index + MoveBy)

                Obj_Pan_Item = CType(Pan_Fill.Controls("Pan_Item_" & Bp_Item.CurrentRow.Index), Cls_ItemPanel)
                Obj_Pan_Item.IsSelected = True
            End With

        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Move_Row")
        End Try
    End Sub


#End Region

End Class
