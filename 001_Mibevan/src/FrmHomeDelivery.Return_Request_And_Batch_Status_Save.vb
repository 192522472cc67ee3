' Saves two kinds of edits from the delivery grid Dgv_Deliv. UpdateData_Return_Request writes a
' damage-stock head and one detail row per filled grid line in one transaction on Con. It numbers
' new entries from the Ref_Number counter and from GetSeqNo and SetSeqNo. Insert_DamageEntry_Head
' and Insert_DamageEntry_Dtl report failure as a non-empty string, which the caller throws to
' force a rollback. UpdateData_Batch_Status runs Validate_Batch_Status, then writes only the batch
' rows whose status cell has changed. Both map lock and timeout errors to a busy message and
' return False on any failure.
Imports System.Data.SqlClient
Imports System.Math
Partial Public Class FrmHomeDelivery
    Inherits System.Windows.Forms.Form

    '============================ STI BATCH STATUS UPDATION ========================
    'STI UPDATE
    '============================ END OF STI BATCH STATUS UPDATION ========================

    'BATCH STATUS UPDATE DECLARATION
    'End of BATCH STATUS UPDATE DECLARATION

    'DMG ENTRY
    Private Function UpdateData_Return_Request() As Boolean
        Dim NewCode As Long
        Dim NewRefCode As Long
        UpdateData_Return_Request = False
        ' In view mode this returns False without touching the database. The result stays False
        ' until the very end, so every early exit reports failure.
        If ActionType.ToUpper = "VIEW".ToUpper Then
            Mod_Message.Bp_Confirm("<FONT=verdana><SIZE=10>Transaction is in view mode, <B>Save</B> cannot be done</SIZE></FONT>", "Update", MessageBoxIcon.Information)
            Exit Function
        End If
        With Dgv_Deliv
            ' The empty check looks only at the first row, and only when the grid has at most one
            ' row. A grid with more rows goes on even if its first row is blank.
            If .Rows.Count <= 1 Then
                If .Item(FlexRR_ItemCode, 0).Value = 0 Then
                    Bp_Confirm("Empty Data Can't be saved", "UpdateData_Return_Request", MessageBoxIcon.Information)
                    Exit Function
                End If
            End If
        End With
        'INSERT
        Dim Row As Integer
        Dim StrTxt As String = String.Empty
        Try
            Con.Open()
            Con.BeginTransaction()
            'IF EDIT IS DONE DELETE DETAILS OF WHOLE FIRST
            If ActionType.ToUpper = "Cancel".ToUpper Or ActionType.ToUpper = "Edit".ToUpper Then
                StrTxt = UpdateEditData_ReturnRequest()
                If StrTxt <> String.Empty Then
                    Throw New Exception(StrTxt)
                End If
            End If
            ' The no-op update on the counter row runs first, so the row is locked in this
            ' transaction before the next number is read. A second save of the same type then
            ' waits, and waits that run too long show up as the lock or timeout messages handled
            ' in the catch.
            If ActionType = "" Or ActionType.ToUpper = "Edit".ToUpper Then
                '=============== START OF INSERTION
                Con.Execute("Update Ref_Number set ref_number = ref_number where Ref_Type = 'DamageStock Entry'")
                'NEW CODE FORMATION
                If ActionType = "" Then
                    ' A new entry takes the internal number as the counter plus one (counter 41
                    ' gives 42) and the visible reference from GetSeqNo. Edit keeps both numbers
                    ' already shown in the text boxes.
                    NewCode = Val(Con.GetValue("Select isnull(ref_number, 0) + 1 from Ref_Number where Ref_Type = 'DamageStock Entry'"))
                    NewRefCode = GetSeqNo(Con, "Tran_Damage_Head", "DmgEnt_Book_Type", "DmgEnt_Comp", "", "",
                                          "DmgEnt_Ref_No", "DmgEnt_date", Prop_Voucher_Code, Prop_BookTypeCode, Prop_Multiple_Company_Code, 0, Till_Name, Prop_SystemDate, "", "")
                Else
                    NewCode = Val(Txt_GndNo.Text)
                    NewRefCode = Val(Txt_Inv_No.Text)
                End If
                ' A zero reference means no sequence settings were found. Throwing here rolls back
                ' everything done so far.
                If NewRefCode = 0 Then Throw New Exception("No Master settings for this Transaction")
                ' The numbers are written back to the form before the inserts, so the form shows
                ' the numbers the rows are saved under.
                Txt_GndNo.Text = NewCode
                Txt_Inv_No.Text = Val(NewRefCode)
                StrTxt = Insert_DamageEntry_Head(DmgEnt_Tran, NewCode, NewRefCode, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code)
                If StrTxt <> String.Empty Then
                    Throw New Exception(StrTxt)
                End If
                ' Rows are written in grid order. The loop stops at the first row with a zero
                ' serial number or item code, so rows after a blank line are not saved.
                For Row = 0 To Dgv_Deliv.RowCount - 1
                    If Val(Dgv_Deliv.Item(FlexRR_Sno, Row).Value) <> 0 And Val(Dgv_Deliv.Item(FlexRR_ItemCode, Row).Value) <> 0 Then
                        'INSERTING DAMAGE DETAIL TABLE
                        StrTxt = Insert_DamageEntry_Dtl(DmgEnt_Tran, Row, NewCode, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code)
                        If StrTxt <> String.Empty Then
                            ' When a detail insert fails, the cursor moves to the failing row's
                            ' item name before the exception rolls back the transaction.
                            Dgv_Deliv.CurrentCell = Dgv_Deliv.Item(FlexRR_ITemName, Row)
                            Throw New Exception(StrTxt)
                        End If
                        With Dgv_Deliv
                            ' Each saved line also gets a tracking record keyed by the new code,
                            ' the row's serial number and its quantity.
                            StrTxt = Insert_Tracking_Transaction("STI", .Item(FlexRR_ItemId, Row).Tag, .Item(FlexRR_ItemCode, Row).Tag,
                                                            "PRR", NewCode, .Item(FlexRR_Sno, Row).Value, .Item(FlexRR_ItemQty, Row).Value)
                        End With
                    Else
                        Exit For
                    End If
                Next
                If ActionType = "" Then
                    ' The counter is stored only after every insert has succeeded, so a rollback
                    ' leaves it unchanged. A zero result from SetSeqNo also aborts the save.
                    Con.Execute("Update Ref_Number set ref_number = " & NewCode & " where Ref_Type = 'DamageStock Entry'")
                    NewRefCode = SetSeqNo(Con, Prop_Voucher_Code, Prop_BookTypeCode, Prop_Multiple_Company_Code, 0, NewRefCode, Prop_SystemDate, Till_Name)
                    If NewRefCode = 0 Then Throw New Exception("No Master settings for this Transaction")
                End If
            End If
            Con.CommitTransaction()
            ' Lov_Sti is redisplayed only after a successful commit.
            Lov_Sti.Display()
        Catch ex As Exception
            Con.RollBack()
            Con.Close()
            ' The error text is matched without regard to case. Lock and timeout errors are shown
            ' as a busy message and anything else with its own text; in both cases the function
            ' returns False.
            If InStr(ex.Message.ToUpper, "Timeout Expired".ToUpper) <> 0 Or InStr(ex.Message.ToUpper, "Lock request time out".ToUpper) <> 0 Then
                ShowErrorMsg(Me.Name, "UpdateData_Damage_Entry", New Exception("System resource is busy - Please try again later." & vbNewLine & "Transaction locked by another user. Press enter to continue ..."),, MsgBoxStyle.Critical)
            Else
                ShowErrorMsg(Me.Name, "UpdateData_Damage_Entry", ex,, MsgBoxStyle.Critical)
            End If
            Exit Function
        Finally
            Con.Close()
        End Try
        ' The data is already committed here, so a failure while showing the number still returns
        ' True.
        Try
            If ActionType.ToUpper = "Cancel".ToUpper Then
                ' Cancel shows the number from the text box, while a new or edited entry shows
                ' NewRefCode.
                Show_RefNo("Return Request Entry no " & Val(Me.Txt_Inv_No.Text) & " is Cancelled")
            Else
                Show_RefNo("Please note the Return Request no : " & NewRefCode)
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "UpdateData_Return_Request", ex,, MsgBoxStyle.Critical)
            UpdateData_Return_Request = True
            Exit Function
        End Try
        UpdateData_Return_Request = True
    End Function

    ''' <summary>
    ''' Builds the head record from the grid totals and inserts it through Insert_DamageEntry_Header
    ''' on Con. It returns that call's message, where an empty string means success.
    ''' </summary>
    Private Function Insert_DamageEntry_Head(ByVal DmgEnt_Tran As Cls_Tran_Damage_Stock, ByVal Code As Long, ByVal RefCode As Long, ByVal Comp_Code As Integer, ByVal Loca_Code As Integer) As String
        Dim Net_Amt As Double = 0
        Dim Basic_Amt As Double = 0
        Dim Row As Integer
        With Dgv_Deliv
            ' Totals cover every row with a nonzero item code and do not stop at the first blank
            ' row, as the caller's detail loop does. A net of 12.5 at quantity 4 adds 50 to
            ' Net_Amt.
            For Row = 0 To Dgv_Deliv.RowCount - 1
                If .Item(FlexRR_ItemCode, Row).Value <> 0 Then
                    Net_Amt = Net_Amt + (Val(.Item(FlexRR_ItemNet, Row).Value) * Val(Dgv_Deliv.Item(FlexRR_ItemQty, Row).Value))
                    Basic_Amt = Basic_Amt + (Val(.Item(FlexRR_ItemBasic, Row).Value) * Val(Dgv_Deliv.Item(FlexRR_ItemQty, Row).Value))
                End If
            Next
        End With
        With DmgEnt_Tran
            'INSERTING DAMAGE HEAD TABLE
            .Dmg_Head_No = Code
            .Dmg_Head_RefNo = RefCode
            .Dmg_Head_BookType = Prop_BookTypeCode
            .Dmg_Head_Date = Prop_SystemDate
            .Dmg_Head_Dist_Code = Val(Me.TxtDistCode.Text)
            .Dmg_Head_Net_Amt = Net_Amt
            .Dmg_Head_Basic_Amt = Basic_Amt
            .Dmg_Head_Comp_Code = Val(Comp_Code)
            .Dmg_Head_Loca_Code = Val(Loca_Code)
            .Dmg_Head_User_ID = Login_Id
            .Dmg_Head_Ctr_Code = Till_Name
            ' The stock type is set to 1 on the shared transaction object before the head insert.
            .Dmg_Dtl_Stock_Type = 1
            Insert_DamageEntry_Head = .Insert_DamageEntry_Header(Con)
        End With
    End Function

    ''' <summary>
    ''' Fills the detail fields of DmgEnt_Tran from the grid row given by RowCount, inserts it and
    ''' returns the insert message.
    ''' </summary>
    Private Function Insert_DamageEntry_Dtl(ByVal DmgEnt_Tran As Cls_Tran_Damage_Stock, ByVal RowCount As Integer, ByVal Code As Long, ByVal Comp_Code As Integer, ByVal Loca_Code As Integer) As String
        Dim Str As String
        Dim Row As Integer

        With Dgv_Deliv
            ' The loop only checks that some row has a nonzero item code. The fields always come
            ' from row RowCount, and the function exits after one insert. If no row qualifies,
            ' nothing is inserted and the String result is Nothing, which VB compares as equal to
            ' String.Empty.
            For Row = 0 To Dgv_Deliv.RowCount - 1
                If .Item(FlexRR_ItemCode, Row).Value <> 0 Then
                    With DmgEnt_Tran
                        .Dmg_Dtl_Tran_Id = Val(Dgv_Deliv.Item(FlexRR_ITemBatch, RowCount).Value)
                        .Dmg_Dtl_No = Code
                        .Dmg_Dtl_Sno = Val(Dgv_Deliv.Item(FlexRR_Sno, RowCount).Value)
                        .Dmg_Dtl_Item_Code = Val(Dgv_Deliv.Item(FlexRR_ItemCode, RowCount).Value)
                        .Dmg_Dtl_Recd_Qty = Val(Dgv_Deliv.Item(FlexRR_ItemQty, RowCount).Value)
                        ' The unit cost divides the basic value by the quantity, while the basic
                        ' amount multiplies them: basic 120 at quantity 4 gives cost 30 and amount
                        ' 480. Val returns Doubles, so a zero quantity gives Infinity or NaN
                        ' rather than an exception.
                        .Dmg_Dtl_Cost = Val(Dgv_Deliv.Item(FlexRR_ItemBasic, RowCount).Value) / Val(Dgv_Deliv.Item(FlexRR_ItemQty, RowCount).Value)     'MILL COST
                        .Dmg_Dtl_Selling = Val(Dgv_Deliv.Item(FlexRR_ItemSelling, RowCount).Value)
                        .Dmg_Dtl_Mrp = Val(Dgv_Deliv.Item(FlexRR_ItemMrp, RowCount).Value)     'MRP
                        .Dmg_Dtl_Taxable_Cost = Val(Dgv_Deliv.Item(FlexRR_ItemNet, RowCount).Value)
                        .Dmg_Dtl_BasicAmt = Val(Dgv_Deliv.Item(FlexRR_ItemBasic, RowCount).Value) * Val(Dgv_Deliv.Item(FlexRR_ItemQty, RowCount).Value)
                        .Dmg_Dtl_Net_Amt = Val(Dgv_Deliv.Item(FlexRR_ItemNet, RowCount).Value) * Val(Dgv_Deliv.Item(FlexRR_ItemQty, RowCount).Value)
                        .Dmg_Dtl_Comp_Code = Val(Comp_Code)
                        .Dmg_Dtl_Loca_Code = Val(Loca_Code)
                        ' The distributor code comes from the row here, whereas the head takes it
                        ' from TxtDistCode.
                        .Dmg_Head_Dist_Code = Val(Dgv_Deliv.Item(FlexRR_Distcode, RowCount).Value)
                        Str = .Insert_DamageEntry_Detail(Con)
                        Insert_DamageEntry_Dtl = Str
                    End With
                    Exit Function
                End If
            Next
        End With
    End Function

    ''' <summary>
    ''' Only checks that an item is chosen. When none is, it focuses the item name box and returns
    ''' False.
    ''' </summary>
    Private Function Validate_Batch_Status() As Boolean
        Dim dv As New DataView
        Validate_Batch_Status = False
        Try
            If Val(TxtItemCode.Text) = 0 Then
                Bp_Confirm("<B>Item name cannot be empty</B>", "Empty", MessageBoxIcon.Information)
                TxtItemName.Focus()
                Exit Function
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Validate_Batch_Status", ex,, MsgBoxStyle.Critical)
            Validate_Batch_Status = False
            Exit Function
        End Try
        Validate_Batch_Status = True
    End Function

    ''' <summary>
    ''' Saves changed batch statuses in one transaction and tells the user whether anything changed.
    ''' </summary>
    Private Function UpdateData_Batch_Status() As Boolean
        UpdateData_Batch_Status = False
        Dim Row As Integer = 0
        Try
            ' Editing is ended first, so a status still being typed into a cell is included in the
            ' comparison.
            GridCheckandEndEdit(Dgv_Deliv)
            ' Validation runs before the connection opens, so a failed check leaves the database
            ' untouched.
            If Not Validate_Batch_Status() Then
                UpdateData_Batch_Status = False
                Exit Function
            End If
            Con.Open()
            Con.BeginTransaction()
            With Dgv_Deliv
                Row = 0
                For n As Integer = 0 To .RowCount - 1
                    ' A row is written only when its edited status differs from the status code
                    ' loaded with it. Row counts these writes.
                    If Not Val(.Item(FlexBs_Status_Code, n).Value) = Val(.Item(FlexBs_Status, n).Value) Then
                        Sql = "Update Mast_Item_Batch set Batch_Status = " & Val(.Item(FlexBs_Status, n).Value)
                        Sql += " Where Batch_Code = " & Val(.Item(FlexBs_Batch_Code, n).Value)
                        Con.Execute(Sql)
                        Row = Row + 1
                    End If
                Next
            End With
            ' Any failed update throws, rolls back every status change in this save and returns
            ' False.
            Con.CommitTransaction()
        Catch ex As Exception
            Con.RollBack()
            Con.Close()
            If InStr(ex.Message.ToUpper, "Timeout Expired".ToUpper) <> 0 Or InStr(ex.Message.ToUpper, "Lock request time out".ToUpper) <> 0 Then
                ShowErrorMsg(Me.Name, "UpdateData_Batch_Status", New Exception("System resource is busy - Please try again later." & vbNewLine & "Transaction locked by another user. Press enter to continue ..."),, MsgBoxStyle.Critical)
            Else
                ShowErrorMsg(Me.Name, "UpdateData_Batch_Status", ex,, MsgBoxStyle.Critical)
            End If
            Exit Function
        End Try
        Try
            With Txt_Chq_StartNo
                ' A Row count of zero means nothing was written, and the user is told that no
                ' changes were found.
                If Row > 0 Then
                    Bp_Confirm("<FONT=Verdana><SIZE=10>Status updated ...</SIZE></FONT>", "Update", MessageBoxIcon.Information)
                Else
                    Bp_Confirm("<FONT=Verdana><SIZE=10>No Changes found to update ...</SIZE></FONT>", "Update", MessageBoxIcon.Information)
                End If
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "After_UpdateData_Batch_Status", ex,, MsgBoxStyle.Critical)
            ' The statuses are already committed here, so a failure while showing the message
            ' still returns True.
            UpdateData_Batch_Status = True
            Exit Function
        End Try
        UpdateData_Batch_Status = True
    End Function
End Class
