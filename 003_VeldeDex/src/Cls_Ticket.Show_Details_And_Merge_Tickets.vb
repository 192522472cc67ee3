' Refreshes the ticket panel's display and merges several stored tickets into one.
' Show_Ticket_Lock_Status writes the lock state into Top_Txt_Status.Tag and then calls
' Check_Selected. Check_Selected reads that tag together with the rows marked in Mark_Deliv_Qty in
' Bp_Item, and reports what it finds through the Ticket_Status event. Merge_Tickets works inside
' one database transaction: it copies the head, detail and note rows of the listed bills under new
' numbers, deletes the originals and stores the new numbers. It returns the new bill number, or 0
' on failure.
Imports System.Drawing
Imports System.Windows.Forms
Partial Public Class Cls_Ticket : Inherits Panel

#Region "Control Member Variables"

#End Region

#Region "Property"
#End Region

    ''' <summary>
    ''' Clears the selection on the item panel of each row marked 1 in Mark_Deliv_Qty. It depends on
    ''' panel names matching grid row indexes, so row 3 maps to "Pan_Item_3". If a panel is not
    ''' found, the error handler reports it and the remaining rows are skipped.
    ''' </summary>
    Private Sub Remove_Selected_Item()
        Dim pan As New Cls_ItemPanel
        Try
            With Bp_Item
                For i As Integer = 0 To .RowCount - 1
                    If Val(.Item("Mark_Deliv_Qty", i).Value) = 1 Then
                        pan = Pan_Fill.Controls("Pan_Item_" & i)
                        pan.IsSelected = False
                    End If
                Next i
            End With
        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Remove_Selected_Item")
        End Try
    End Sub

    ''' <summary>
    ''' Fills two labels: titles on the left and amounts on the right. Prop_TenderType holds lines
    ''' of the form "title:amount" separated by vbLf. Each line is split at its first colon, and the
    ''' title gets " :" appended so the two columns line up.
    ''' </summary>
    Private Sub Show_TenderDetails()
        Dim TitleMob As String = ""
        Dim TitleAmt As String = ""

        Try
            ' The labels are reset and the panel hidden first, so an empty tender string, or a
            ' line without a colon that ends in the error handler, leaves nothing stale on screen.
            Bot_Pan_Balance.Controls("PanLbl_TenderType").Visible = False
            Bot_Lbl_TenderType.Text = ""
            Bot_Lbl_TenderAmt.Text = ""
            Dim Parts As Array
            Dim Parts2 As Array
            Dim SplitText As String
            Dim S As String

            S = Prop_TenderType
            ' When the bill is split, a line such as "Split (3):" is put in front, followed by the
            ' total divided by the count. For example, a total of 900 split 3 ways shows 300,
            ' formatted with Format_AmtWithPaise.
            If Val(Prop_Split_Count) > 0 Then
                SplitText = "Split (" & Prop_Split_Count & ")"
                SplitText &= ":"
                SplitText &= Format((Val(Bot_Txt_Total.Text) / Val(Prop_Split_Count)), Format_AmtWithPaise)
                ' The line feed is added only when tender text follows, so no empty line without a
                ' colon is produced.
                If S <> "" Then SplitText &= vbLf
                S = SplitText & S
            End If
            If S = "" Then Exit Sub
            Parts = Split(S, vbLf)
            For i As Integer = 0 To Parts.Length - 1
                Parts2 = Split(Parts(i), ":")
                If TitleMob <> "" Then TitleMob &= vbLf
                If TitleAmt <> "" Then TitleAmt &= vbLf
                TitleMob &= Trim(Parts2(0)) & " :"
                ' Only the text between the first and second colon is kept as the amount.
                TitleAmt &= Trim(Parts2(1))
            Next

            Bot_Lbl_TenderType.Text = TitleMob
            Bot_Lbl_TenderAmt.Text = TitleAmt
            ' The panel is shown only after both labels have been filled.
            Bot_Pan_Balance.Controls("PanLbl_TenderType").Visible = True
            Bot_Pan_Balance.Controls("PanLbl_TenderType").AutoSize = True
        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Show_TenderDetails")
        End Try
    End Sub

    ''' <summary>
    ''' Table text is filled only for order type 1; otherwise it starts empty. The steward, if there
    ''' is one, is appended in brackets, e.g. "12 (name)".
    ''' </summary>
    Private Sub Show_Table_Data()
        Try
            If Prop_Order_Type = 1 Then
                Top_Txt_Table.Text = Prop_Table_Dv(0)("Table_Id")
            Else
                Top_Txt_Table.Text = ""
            End If
            If Prop_Steward_Dv.Count > 0 Then
                Top_Txt_Table.Text &= " (" & Prop_Steward_Dv(0)("Stew_Name") & ")"
            End If
            ' With no customer row, the customer label and text keep whatever they showed before.
            If Prop_Cust_Dv.Count = 0 Then Exit Sub
            ' Appending "" turns a null code into an empty string, which Val reads as 0. A code of
            ' 0 or less hides the customer label.
            If Val(Prop_Cust_Dv(0)("Cust_Code") & "") > 0 Then
                Pan_Top.Controls("lbl_Customer").Visible = True
                Top_Txt_Customer.Text = Prop_Cust_Dv(0)("Cust_Name")
            Else
                Pan_Top.Controls("lbl_Customer").Visible = False
                Top_Txt_Customer.Text = ""
            End If
        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Show_Table_Data")
        End Try
    End Sub

    ''' <summary>
    ''' The status text's Tag is the lock flag that Check_Selected reads: "1" when locked, empty
    ''' when not. The print button's Tag switches between two codes and its caption between unlock
    ''' and print.
    ''' </summary>
    Private Sub Show_Ticket_Lock_Status(ByVal Lock_Status As Boolean)
        Try
            If Lock_Status = True Then
                Top_Txt_Status.Text = "Locked"
                Top_Txt_Status.Tag = "1"
                Bot_Btn_Print.Tag = "1089"
                Bot_Btn_Print.Label_Text = "F7 Unlock Ticket"
            Else
                Top_Txt_Status.Text = "Submitted"
                Top_Txt_Status.Tag = ""
                Bot_Btn_Print.Tag = "1088"
                Bot_Btn_Print.Label_Text = "F7 Print"
            End If
            ' Raises Ticket_Status again so listeners see the new lock state straight away.
            Check_Selected(False)
        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Show_Ticket_Lock_Status")
        End Try
    End Sub

    ''' <summary>
    ''' Derives the button and print states from the rows marked in Mark_Deliv_Qty and raises them
    ''' all in one Ticket_Status event. When From_New is True, no row is read and every state is
    ''' reset.
    ''' </summary>
    Private Sub Check_Selected(ByVal From_New As Boolean)
        Dim gotITem As Boolean
        Dim CheckPrint As Boolean
        Dim Bill_Locked As Boolean = False
        Dim Net_Amt As Boolean = False
        Dim Loyalty_Avail As Boolean = False
        Dim FoundItem As Boolean = False
        Dim RefItem As Boolean = False
        Dim ReturnItem As Boolean = False
        Dim ReturnItems As Boolean = False
        Dim ManualDisc As Boolean = False
        Dim ManualDisc2 As Boolean = False
        Try
            Dim Print_DiscStatus As Integer
            Dim Print_RefStatus As Integer
            Dim Print_ReturnStatus As Integer
            Dim Alt_Qty_Count As Integer
            If From_New = False Then
                With Bp_Item
                    Dim ItemCount As Integer = 0
                    Print_RefStatus = 0
                    Alt_Qty_Count = 0
                    For r As Integer = 0 To .RowCount - 1
                        If Val(.Item("Mark_Deliv_Qty", r).Value) = 1 Then
                            gotITem = True
                            ItemCount = ItemCount + 1
                            ' The two discount flags record "some marked row has a discount" and
                            ' "some marked row has none". Because both can be set, rows at 5% and
                            ' 0% together give a discount status of 0.
                            If Val(.Item("Item_Discount_Perc_1", r).Value) <> 0 Then
                                ManualDisc = True
                            End If
                            If Val(.Item("Item_Discount_Perc_1", r).Value) = 0 Then
                                ManualDisc2 = True
                            End If
                            ' FoundItem is overwritten on every marked row, while RefItem stays
                            ' set once any marked row has a RefNo. So reference status 1 needs all
                            ' marked rows to be unreferenced, and status 2 needs the last marked
                            ' row to be referenced.
                            If Val(.Item("RefNo", r).Value) = 0 Then
                                FoundItem = True
                            End If
                            If Val(.Item("RefNo", r).Value) <> 0 Then
                                FoundItem = False
                                RefItem = True
                                ' Return flags are only gathered among referenced rows. They
                                ' follow the same all, none or mixed pattern as the discount
                                ' flags.
                                If Val(.Item("Return_Qty", r).Value) <> 0 Then
                                    ReturnItem = True
                                End If
                                If Val(.Item("Return_Qty", r).Value) = 0 Then
                                    ReturnItems = True
                                End If
                            End If
                        End If
                        ' Counts every row with a nonzero Qty, marked or not. The count only
                        ' matters as zero or nonzero in the event.
                        If Val(.Item("Qty", r).Value) <> 0 Then
                            Alt_Qty_Count = Alt_Qty_Count + 1
                        End If
                    Next
                    CheckPrint = False
                    Loyalty_Avail = Ticket_Loylaty_Avail
                    ' A saved bill with nothing marked is treated as referenced, so
                    ' Print_RefStatus becomes 2.
                    If Prop_Bill_No <> 0 And Val(ItemCount) = 0 Then
                        RefItem = True
                    End If
                    ' CheckPrint is set only when more than one row is marked.
                    If Val(ItemCount) > 1 Then
                        CheckPrint = True
                    End If
                    ' Discount status: 2 means every marked row is discounted, 1 means none is,
                    ' and 0 means mixed or nothing marked.
                    If ManualDisc = True And ManualDisc2 = False Then
                        Print_DiscStatus = 2
                    End If
                    If ManualDisc = False And ManualDisc2 = True Then
                        Print_DiscStatus = 1
                    End If
                    If ReturnItem = True And ReturnItems = False Then
                        Print_ReturnStatus = 2
                    End If
                    If ReturnItem = False And ReturnItems = True Then
                        Print_ReturnStatus = 1
                    End If
                    If FoundItem = True And RefItem = False Then
                        Print_RefStatus = 1
                    End If
                    If FoundItem = False And RefItem = True Then
                        Print_RefStatus = 2
                    End If
                End With
            Else
                ' -1 makes the first event argument True for a new ticket unless the ticket is
                ' locked.
                Alt_Qty_Count = -1
                Print_RefStatus = 0
                gotITem = False
                CheckPrint = False
                Print_DiscStatus = 0
                Print_ReturnStatus = 0
                Loyalty_Avail = False
            End If
            With Bp_InvTotal
                ' Net_Amt is set only when this fixed cell of the totals grid is exactly 100.
                If Val(.Item(1, 43).Value) = 100 Then
                    Net_Amt = True
                End If
            End With
            ' A non-empty tag means locked. Zeroing the count forces the first event argument to
            ' False whatever the rows hold.
            If Top_Txt_Status.Tag <> "" Then
                Bill_Locked = True
                Alt_Qty_Count = 0
            End If

            RaiseEvent Ticket_Status(Alt_Qty_Count <> 0, Bill_Locked, Print_RefStatus, gotITem, CheckPrint, Print_DiscStatus, _
                                        Print_ReturnStatus, Net_Amt, Loyalty_Avail)
        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Check_Selected")
        End Try
    End Sub

    ''' <summary>
    ''' Bill_Nos is a comma-separated list of bill numbers that is placed directly in each IN
    ''' clause.
    ''' </summary>
    Public Function Merge_Tickets(ByVal Bill_Nos As String) As Long
        Dim New_Bill_No As Long
        Dim New_Ref_No As Long
        Dim Mergedtickets As String
        Try
            Dim Safe_Bill_Nos As String = ""
            ' Keeps only digits and commas, so "12, 15;x" becomes "12,15". Appending "" turns
            ' Nothing into an empty string.
            For Each Ch As Char In Bill_Nos & ""
                If (Ch >= "0"c And Ch <= "9"c) Or Ch = ","c Then Safe_Bill_Nos &= Ch
            Next
            Bill_Nos = Safe_Bill_Nos

            ' Every statement up to the commit runs in one transaction, so any failure rolls back
            ' the inserts, the deletes and the number updates together.
            Con.Open()
            Con.BeginTransaction()

            ' Both new numbers are taken before any insert, and they are written back with
            ' Set_RefNum only after all rows have been moved.
            New_Bill_No = Get_RefNum("Ticket Number", True)
            New_Ref_No = Get_RefNum("TicketRef Number", True)

            Sql = ""
            Sql &= "Insert into Tran_Ticket_Head"
            Sql &= "(Bill_No, Bill_Ref_No, Bill_Prefix, Bill_Date, Bill_Order_Type, Bill_Table_No, Bill_Steward_Code"
            Sql &= ", Bill_Cust_Code, Bill_Net_Amt, Bill_Basic_Amt"
            Sql &= ", Bill_Item_Disc_Amt, Bill_Item_Disc2_Amt, Bill_Vat_Amt, Bill_Cess_Amt, Bill_AddlCess_Amt, Bill_OthCess_Amt"
            Sql &= ", Bill_Cash_Disc1_Perc, Bill_Cash_Disc1_Amt"
            Sql &= ", Bill_Cash_Disc2_Perc, Bill_Cash_Disc2_Amt"
            Sql &= ", Bill_SrvTax_Perc, Bill_SrvTax_Amt"
            Sql &= ", Bill_SrvChrg_Perc, Bill_SrvChrg_Amt, Bill_Round_Off_Amt, Bill_Redeem_Dis_amt"
            Sql &= ", Bill_Redeem_Code, Bill_Redeem_Value, Bill_Redeem_Cust"
            Sql &= ", Bill_Packing_Amt, Bill_Freight_Amt"
            Sql &= ", Bill_Total_Qty, Bill_is_Compliment, Bill_is_Printed"
            Sql &= ", Bill_Time, Bill_Status, Bill_Comp, Bill_Loca, User_Id, Ctr_Code"
            Sql &= ", Ts)"
            ' Collapses all source heads into one row. Amounts and quantity are summed, so nets of
            ' 100 and 250 give 350. Descriptive fields and percentages take the minimum across the
            ' sources.
            Sql &= " Select " & New_Bill_No
            Sql &= ", " & New_Ref_No
            Sql &= ", min(Bill_Prefix)"
            Sql &= ", min(Bill_Date)"
            Sql &= ", min(Bill_Order_Type)"
            Sql &= ", min(Bill_Table_No)"
            Sql &= ", min(Bill_Steward_Code)"
            Sql &= ", min(Bill_Cust_Code)"
            Sql &= ", sum(Bill_Net_Amt)"
            Sql &= ", sum(Bill_Basic_Amt)"
            Sql &= ", sum(Bill_Item_Disc_Amt)"
            Sql &= ", sum(Bill_Item_Disc2_Amt)"
            Sql &= ", sum(Bill_Vat_Amt)"
            Sql &= ", sum(Bill_Cess_Amt)"
            Sql &= ", sum(Bill_AddlCess_Amt)"
            Sql &= ", sum(Bill_OthCess_Amt)"
            Sql &= ", min(Bill_Cash_Disc1_Perc)"
            Sql &= ", sum(Bill_Cash_Disc1_Amt)"
            Sql &= ", min(Bill_Cash_Disc2_Perc)"
            Sql &= ", sum(Bill_Cash_Disc2_Amt)"
            Sql &= ", min(Bill_SrvTax_Perc)"
            Sql &= ", sum(Bill_SrvTax_Amt)"
            Sql &= ", min(Bill_SrvChrg_Perc)"
            Sql &= ", sum(Bill_SrvChrg_Amt)"
            Sql &= ", sum(Bill_Round_Off_Amt)"
            Sql &= ", sum(Bill_Redeem_Dis_amt)"
            Sql &= ", min(Bill_Redeem_Code)"
            Sql &= ", sum(Bill_Redeem_Value)"
            Sql &= ", min(Bill_Redeem_Cust)"
            Sql &= ", sum(Bill_Packing_Amt)"
            Sql &= ", sum(Bill_Freight_Amt)"
            Sql &= ", sum(Bill_Total_Qty)"
            Sql &= ", min(Bill_is_Compliment)"
            Sql &= ", min(Bill_is_Printed)"
            Sql &= ", min(Bill_Time)"
            Sql &= ", min(Bill_Status)"
            Sql &= ", min(Bill_Comp)"
            Sql &= ", min(Bill_Loca)"
            Sql &= ", min(User_Id)"
            Sql &= ", min(Ctr_Code)"
            ' The new head gets the current server time in Ts, not a source value.
            Sql &= ", getdate()"
            Sql &= " from Tran_Ticket_Head with (nolock)"
            Sql &= " where Bill_no in (" & Bill_Nos & ")"
            Con.Execute(Sql)

            Sql = ""
            Sql &= "Insert into Tran_Ticket_Dtl"
            Sql &= "(Bill_Batch_Code, Bill_No, Bill_Ord_No, Bill_Sno, Bill_Item_Code, Bill_Qty"
            Sql &= ", Bill_Void_Qty, Bill_Free_Qty, Bill_Selling, Bill_Taxable_Selling"
            Sql &= ", Bill_Taxable_PurcAmt, Bill_Mast_Selling, Bill_MRP, Bill_Formula_Id"
            Sql &= ", Bill_Basic_Amt, Bill_Item_Disc_Perc, Bill_Item_Disc_Amt, Bill_Item_Disc2_Perc"
            Sql &= ", Bill_Item_Disc2_Amt, Bill_Vat_Perc, Bill_Vat_Amt, Bill_Sgst_Amt, Bill_Cgst_Amt, Bill_Levy_Amt"
            Sql &= ", Bill_Cess_Perc, Bill_Cess_Rate, Bill_Cess_Amt, Bill_OthCess_Perc, Bill_OthCess_Amt"
            Sql &= ", Bill_Cash_Disc1_Amt, Bill_Cash_Disc2_Amt, Bill_SrvTax_Amt, Bill_SrvChrg_Amt"
            Sql &= ", Bill_Packing_Amt, Bill_Freight_Amt, Bill_Net_Amt"
            Sql &= ", Bill_Item_Name, Bill_Ord_Time, Bill_is_Compliment, Bill_is_Void"
            Sql &= ", Bill_Comp, Bill_Loca, Ts)"
            Sql &= " Select Bill_Batch_Code, " & New_Bill_No
            Sql &= ", Bill_Ord_No"
            ' Renumbers serials from 1 in order of source bill and then serial. Bill 12 rows 1 and
            ' 2 plus bill 15 row 1 become 1, 2, 3.
            Sql &= ", ROW_NUMBER() OVER(ORDER BY Bill_No, Bill_SNo)"
            Sql &= ", Bill_Item_Code"
            Sql &= ", Bill_Qty"
            Sql &= ", Bill_Void_Qty"
            Sql &= ", Bill_Free_Qty"
            Sql &= ", Bill_Selling"
            Sql &= ", Bill_Taxable_Selling"
            Sql &= ", Bill_Taxable_PurcAmt"
            Sql &= ", Bill_Mast_Selling"
            Sql &= ", Bill_MRP"
            Sql &= ", Bill_Formula_Id"
            Sql &= ", Bill_Basic_Amt"
            Sql &= ", Bill_Item_Disc_Perc"
            Sql &= ", Bill_Item_Disc_Amt"
            Sql &= ", Bill_Item_Disc2_Perc"
            Sql &= ", Bill_Item_Disc2_Amt"
            Sql &= ", Bill_Vat_Perc"
            Sql &= ", Bill_Vat_Amt"
            Sql &= ", Bill_Sgst_Amt"
            Sql &= ", Bill_Cgst_Amt"
            Sql &= ", Bill_Levy_Amt"
            Sql &= ", Bill_Cess_Perc"
            Sql &= ", Bill_Cess_Rate"
            Sql &= ", Bill_Cess_Amt"
            Sql &= ", Bill_OthCess_Perc"
            Sql &= ", Bill_OthCess_Amt"
            Sql &= ", Bill_Cash_Disc1_Amt"
            Sql &= ", Bill_Cash_Disc2_Amt"
            Sql &= ", Bill_SrvTax_Amt"
            Sql &= ", Bill_SrvChrg_Amt"
            Sql &= ", Bill_Packing_Amt"
            Sql &= ", Bill_Freight_Amt"
            Sql &= ", Bill_Net_Amt"
            Sql &= ", Bill_Item_Name"
            Sql &= ", Bill_Ord_Time"
            Sql &= ", Bill_is_Compliment"
            Sql &= ", Bill_is_Void"
            Sql &= ", Bill_Comp"
            Sql &= ", Bill_Loca"
            Sql &= ", getdate()"
            Sql &= " from Tran_Ticket_Dtl with (nolock)"
            Sql &= " where Bill_No in (" & Bill_Nos & ")"
            Con.Execute(Sql)

            Mergedtickets = String.Empty
            Sql = ""
            ' Concatenates the source Bill_Ref_No values with FOR XML PATH, and Stuff removes the
            ' leading comma, giving for example "101,102".
            Sql &= "SELECT Stuff("
            Sql &= "  (SELECT N',' + convert(varchar(max),bill_ref_no) "
            Sql &= "  FROM Tran_Ticket_Head with (nolock)"
            Sql &= "  where Bill_No in (" & Bill_Nos & ")"
            Sql &= "  FOR XML PATH(''),TYPE)"
            Sql &= "  .value('text()[1]','nvarchar(max)'),1,1,N'')"
            Mergedtickets = Con.GetValue(Sql)

            Sql = ""
            Sql &= "Insert into Tran_Ticket_Head_Note"
            Sql &= " Select " & New_Bill_No
            ' The note becomes "Merge-101,102 " followed by the smallest existing source note. The
            ' vbLf falls outside the quoted literal, so it is only whitespace in the SQL.
            Sql &= ", 'Merge-" & Mergedtickets & " '" & vbLf & "+min(Bill_Note)"
            Sql &= " from Tran_Ticket_Head_Note with (nolock)"
            Sql &= " where Bill_no in (" & Bill_Nos & ")"
            ' With no aggregate grouping, HAVING suppresses the single row when every source note
            ' is empty or missing, so no head note is written then.
            Sql &= " having isnull(min(Bill_Note), '') <> ''"
            Con.Execute(Sql)

            ' Moves detail notes to the new bill. It uses the same ROW_NUMBER ordering as the
            ' detail insert, so each note lands on its row's new serial; both orderings must stay
            ' identical.
            Sql = ""
            Sql &= "Insert into Tran_Ticket_Dtl_Note"
            Sql &= " Select " & New_Bill_No
            Sql &= ", Bill_Ord_No"
            Sql &= ", New_Sno"
            Sql &= ", Bill_Note"
            Sql &= " from Tran_Ticket_Dtl_Note n with (nolock)"
            Sql &= " inner join ("
            Sql &= " Select Bill_No, Bill_SNo"
            Sql &= ", ROW_NUMBER() OVER(ORDER BY Bill_No, Bill_SNo) as New_Sno"
            Sql &= " from Tran_Ticket_Dtl with (nolock)"
            Sql &= " where Bill_no in (" & Bill_Nos & ")"
            Sql &= " ) d on d.Bill_no = n.Bill_no and d.Bill_sno = n.Bill_sno"
            Sql &= " where n.Bill_no in (" & Bill_Nos & ")"
            Con.Execute(Sql)

            ' The originals are deleted only after every copy has been made, because the note and
            ' serial mappings above read them.
            Sql = "Delete from Tran_Ticket_Head"
            Sql &= " where Bill_No in (" & Bill_Nos & ")"
            Con.Execute(Sql)
            Sql = "Delete from Tran_Ticket_Dtl"
            Sql &= " where Bill_No in (" & Bill_Nos & ")"
            Con.Execute(Sql)
            Sql = "Delete from Tran_Ticket_Head_Note"
            Sql &= " where Bill_No in (" & Bill_Nos & ")"
            Con.Execute(Sql)
            Sql = "Delete from Tran_Ticket_Dtl_Note"
            Sql &= " where Bill_No in (" & Bill_Nos & ")"
            Con.Execute(Sql)

            Set_RefNum("Ticket Number", New_Bill_No)
            Set_RefNum("TicketRef Number", New_Ref_No)

            Con.CommitTransaction()
        Catch ex As Exception
            ' Undoes the whole merge. Timeout and lock errors are recognised by message text and
            ' shown as a "busy, try again" notice instead.
            Con.RollBack()
            Con.Close()
            If InStr(ex.Message.ToUpper, "Timeout Expired".ToUpper) <> 0 Or InStr(ex.Message.ToUpper, "Lock request time out".ToUpper) <> 0 Then
                ShowErrorMsg(Me.Name, "Merge_Tickets", New System.Exception("System resource is busy - Please try again later." & vbNewLine & "Transaction locked by another user. Press enter to continue ..."), "", MsgBoxStyle.Critical)
            Else
                ShowErrorMsg(Me.Name, "Merge_Tickets", ex, "", MsgBoxStyle.Critical)
            End If

            ' 0 tells the caller that nothing was merged.
            Return 0
        Finally
            ' The connection is closed after both success and failure.
            Con.Close()
        End Try

        ' The new bill number that now holds all merged rows.
        Return New_Bill_No
    End Function

End Class
