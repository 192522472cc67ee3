''' <summary>
''' Reverses or removes a saved sales bill and the records that hang off it in the database.
''' UpdateEditData_Bill_Cancel is the entry point: it either flags the bill cancelled or deletes its
''' head, detail and note rows. When the bill is being edited, it also reverses stock, offer and
''' loyalty figures, then removes ledger, outstanding, payment, delivery and tracking rows. The
''' other functions are helpers that it calls. Each function returns an empty string on success or
''' an exception message on failure, so callers check for String.Empty and stop at the first error.
''' </summary>
Module Mod_BillCancel

    ''' <summary>
    ''' Returns String.Empty on success or the first exception's message. Every statement runs
    ''' through the shared Con connection and the module-level Sql variable, so the caller must have
    ''' Con ready before calling.
    ''' </summary>
    Public Function UpdateEditData_Bill_Cancel(ByVal ActionType As String, ByVal BillNo As Long, ByVal Prop_Voucher_Code As Integer, ByVal Prop_Tran_Type As ClsTransaction.Transaction, ByVal Batch_Tran As Cls_Tran_Batch, ByVal Prop_Is_EditBill As Boolean) As String
        Dim TmpDv As New DataView
        Dim ErrMsg As String = String.Empty
        Dim TmpTable_Head As String = "Tran_Ticket_Head"
        Dim TmpTable_Dtl As String = "Tran_Ticket_Dtl"
        Dim TmpTable_HeadNote As String = "Tran_Ticket_Head_Note"
        Dim TmpTable_DtlNote As String = "Tran_Ticket_Dtl_Note"


        Try
            ' The comparison ignores case, so "cancel" or "CANCEL" also takes this branch; any
            ' other ActionType takes the delete branch.
            If ActionType.ToUpper = "Cancel".ToUpper Then
                ' Cancelling only clears the status and split keys, so the bill's head and detail
                ' rows stay in the database.
                Sql = "Update Tran_Sales_Head Set Bill_Status = 0, Bill_Split_Bno_Pk = 0 where Bill_No = " & Val(BillNo)
                Con.Execute(Sql)

                Sql = "Update Tran_Sales_Dtl Set Bill_Split_Bno_Pk = 0 where Bill_No = " & Val(BillNo)
                Con.Execute(Sql)
            Else
                ' Without the edit flag, the deletes target the Tran_Ticket_* tables; with it, the
                ' same statements target Tran_Sales_*. The ship address, salesman and vehicle
                ' tables are the same in both cases.
                If Prop_Is_EditBill Then
                    TmpTable_Head = "Tran_Sales_Head"
                    TmpTable_Dtl = "Tran_Sales_Dtl"
                    TmpTable_HeadNote = "Tran_Sales_Head_Note"
                    TmpTable_DtlNote = "Tran_Sales_Dtl_Note"

                End If
                Sql = "Delete from " & TmpTable_Head & " where Bill_No = " & Val(BillNo)
                Con.Execute(Sql)

                Sql = "Delete from " & TmpTable_HeadNote & " where Bill_No = " & Val(BillNo)
                Con.Execute(Sql)

                Sql = "Delete from Tran_Sales_Head_ShipAdr where Bill_No = " & Val(BillNo)
                Con.Execute(Sql)

                Sql = "Delete from " & TmpTable_Dtl & " where Bill_No = " & Val(BillNo)
                Con.Execute(Sql)

                Sql = "Delete from " & TmpTable_DtlNote & " where Bill_No = " & Val(BillNo)
                Con.Execute(Sql)

                Sql = "Delete from Tran_SalesMan_Head where SalesMan_Bill_No = " & Val(BillNo)
                Con.Execute(Sql)

                Sql = "Delete from Tran_SalesMan_Dtl where SalesMan_Bill_No = " & Val(BillNo)
                Con.Execute(Sql)

                Sql = "Delete from Tran_Sales_Head_Vehicle where Bill_No = " & Val(BillNo)
                Con.Execute(Sql)

            End If

            ' This block is independent of ActionType, so a cancel with Prop_Is_EditBill set also
            ' reverses stock and removes ledger and outstanding rows.
            If Prop_Is_EditBill Then

                ' The stock ledger rows are read here, before the delete further down removes
                ' them. The join supplies the batch header code that belongs to each batch detail.
                Sql = "Select StkLed_BatchDtl_Code, BatchDtl_Batch_Code, StkLed_Qty as Stock "
                Sql = Sql & " from Tran_Stock_Ledger"
                Sql = Sql & " inner join (Select BatchDtl_Code, BatchDtl_Batch_Code from Mast_Item_Batch_Dtl) BatchDtl on BatchDtl_Code = StkLed_BatchDtl_Code"
                Sql = Sql & " where StkLed_Tran_No = " & Val(BillNo) & " and StkLed_Tran_Type = " & Val(Prop_Voucher_Code)
                ' Clears any leftover table of this name from the shared dataset before it is
                ' filled again.
                Con.Remove_DataTable("UpdateEdit_Stock", False)
                Con.Fill_DataSet(Sql, "UpdateEdit_Stock", False)
                TmpDv = New DataView(Con_DataSet.Tables("UpdateEdit_Stock"), "", "", DataViewRowState.CurrentRows)

                ' Every batch header is updated before any batch detail, and each call passes -1
                ' as the sign with the ledger quantity. The first error message is thrown and ends
                ' the whole operation.
                For StockRow As Integer = 0 To TmpDv.Count - 1
                    ErrMsg = UpdateEdit_Batch_Sum(Batch_Tran, Val(TmpDv(StockRow).Item("BatchDtl_Batch_Code") & ""), Val(TmpDv(StockRow).Item("Stock") & ""), -1)
                    If ErrMsg <> String.Empty Then Throw New Exception(ErrMsg)
                Next

                For StockRow As Integer = 0 To TmpDv.Count - 1
                    ErrMsg = UpdateEdit_Batch_Dtl(Batch_Tran, Val(TmpDv(StockRow).Item("StkLed_BatchDtl_Code") & ""), Val(TmpDv(StockRow).Item("Stock") & ""), -1)
                    If ErrMsg <> String.Empty Then Throw New Exception(ErrMsg)
                Next

                ' This must run before the Tran_Dist_Item_Offer delete below, because
                ' Update_Purchase_Offer reads those rows to learn how much to subtract.
                ErrMsg = Update_Purchase_Offer("SAL", Val(BillNo), "dist_off_sold_qty", "-")
                If ErrMsg <> "" Then
                    Throw New Exception(ErrMsg)
                End If

                Sql = "Delete from Tran_Dist_Item_Offer where Dist_Off_TranType = 'SAL' and Dist_Off_TranNo = " & Val(BillNo)
                Con.Execute(Sql)

                ' The ledger is deleted only after both batch loops have used its quantities.
                Sql = "Delete from Tran_Stock_Ledger where StkLed_Tran_No = " & Val(BillNo) & " and StkLed_Tran_Type = " & Val(Prop_Voucher_Code)
                Con.Execute(Sql)

                Sql = "Delete from out_customer where Out_No = " & Val(BillNo) & " and Out_Tran_Type = " & Val(Prop_Voucher_Code)
                Con.Execute(Sql)

                Sql = "Delete from out_customer_dtl where Out_Ref_No = " & Val(BillNo) & " and Out_Ref_Type = " & Val(Prop_Voucher_Code)
                Con.Execute(Sql)

                Sql = "Delete from due_customer where due_No = " & Val(BillNo) & " and due_Tran_Type = " & Val(Prop_Voucher_Code)
                Con.Execute(Sql)

                Sql = "Delete from due_customer_dtl where due_Ref_No = " & Val(BillNo) & " and due_Ref_Type = " & Val(Prop_Voucher_Code)
                Con.Execute(Sql)

                Sql = "Delete from Out_Agent where Out_No = " & Val(BillNo) & " and Out_Tran_Type = " & Val(Prop_Voucher_Code)
                Con.Execute(Sql)

                Sql = "Delete from Out_Agent_dtl where Out_Ref_No = " & Val(BillNo) & " and Out_Ref_Type = " & Val(Prop_Voucher_Code)
                Con.Execute(Sql)

                Sql = "Delete from Tran_Sales_Head_Agent where Bill_No = " & Val(BillNo)
                Con.Execute(Sql)

                Sql = "Delete from Tran_Sales_Head_Vehicle where Bill_No = " & Val(BillNo)
                Con.Execute(Sql)

                ' Payment and coupon rows are matched on the transaction enum value, not on
                ' Prop_Voucher_Code.
                Sql = "Delete from tran_paym_dtl where Bill_Paym_Tran_Type = " & Val(Prop_Tran_Type) & " and Bill_Paym_Tran_No = " & Val(BillNo)
                Con.Execute(Sql)

                Sql = "Delete from Tran_Coupon_Denom_Dtl where Denom_Tran_Type = " & Val(Prop_Tran_Type) & " and Denom_Tran_No = " & Val(BillNo)
                Con.Execute(Sql)

                'Service
                Sql = "Delete from Srv_Tran_Job_Card_Spares where Spares_BillNo = " & Val(BillNo)
                Con.Execute(Sql)
                '-------

                'delivery
                Sql = "Delete from Tran_Delivery where Deliv_Bill_No = " & Val(BillNo)
                Con.Execute(Sql)

                Sql = "Delete from Tran_Delivery_Dtl where Deliv_Bill_No = " & Val(BillNo)
                Con.Execute(Sql)

                ' Crates tied to this bill go back to status 1 with no delivery bill number.
                Sql = "Update Mast_Crate set Crate_Status = 1, Crate_Deliv_Bill_No = 0 where Crate_Deliv_Bill_No = " & Val(BillNo)
                Con.Execute(Sql)
                '-------

                Sql = "Delete from Tran_Track_Transaction where Target_Tran_No = " & Val(BillNo) & " and Source_Type = 'SALDN' and Target_Type = 'SALES'"
                Con.Execute(Sql)

                Sql = "Delete from Tran_Track_Transaction where Target_Tran_No = " & Val(BillNo) & " and Source_Type = 'SALRET' and Target_Type = 'SALES'"
                Con.Execute(Sql)

                Sql = "Delete from Tran_Track_Transaction where Target_Tran_No = " & Val(BillNo) & " and Source_Type = 'SALORD' and Target_Type = 'SALES'"
                Con.Execute(Sql)

                Sql = "Delete from Tran_Track_Transaction where Target_Tran_No = " & Val(BillNo) & " and Source_Type = 'SCRRET' and Target_Type = 'SALES'"
                Con.Execute(Sql)

                Sql = "Delete from Notify_Transaction where Notify_Tran_No = " & Val(BillNo) & " and Notify_Tran_Type = 'SAL' and Notify_Action_Taken = 99"
                Con.Execute(Sql)

                ' Passing -1 makes Edit_Loylaty_Prg subtract the bill's loyalty amounts and
                ' points. TmpDv is passed ByVal, so the view built inside that function does not
                ' replace this one.
                ErrMsg = Edit_Loylaty_Prg(Val(BillNo), Prop_Voucher_Code, Prop_Tran_Type, Con, TmpDv, -1)

                If ErrMsg <> String.Empty Then Throw New Exception(ErrMsg)

            End If
            UpdateEditData_Bill_Cancel = String.Empty

        Catch ex As Exception
            ' Any statement that already ran before the exception is not rolled back here.
            UpdateEditData_Bill_Cancel = ex.Message
            Exit Try
        Finally
            ' Runs on both success and failure, so the temporary stock table never stays in the
            ' shared dataset.
            Con.Remove_DataTable("UpdateEdit_Stock", False)
            TmpDv.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Loads the header fields onto the shared Batch_Tran object and lets Update_Batch_Header apply
    ''' the quantity with the given sign. Selling type is always set to 0.
    ''' </summary>
    Public Function UpdateEdit_Batch_Sum(ByVal Batch_Tran As Cls_Tran_Batch, ByVal BatchSum_Code As Long, ByVal Cur_Stock As Double, ByVal PlusMinus As Integer) As String

        With Batch_Tran
            .Batch_Head_Code = BatchSum_Code
            .Batch_Head_Cur_Stock = Cur_Stock
            .Batch_Head_Selling_Type = 0
            .Batch_Head_StockPlusMinus = PlusMinus

            ' The connection passed is the module's Con, not one supplied by the caller.
            UpdateEdit_Batch_Sum = .Update_Batch_Header(Con, .Batch_Head_Code, False, False, False)

        End With

    End Function

    ''' <summary>
    ''' Loads the detail code, quantity and sign onto Batch_Tran, then returns Update_Batch_Detail's
    ''' message. The Batch_Tran fields set here stay set after the call.
    ''' </summary>
    Public Function UpdateEdit_Batch_Dtl(ByVal Batch_Tran As Cls_Tran_Batch, ByVal BatchDtl_Code As Long, ByVal Cur_Stock As Double, ByVal PlusMinus As Integer) As String

        With Batch_Tran
            .Batch_Dtl_Code = Val(BatchDtl_Code)
            .Batch_Dtl_Recd_Qty = Cur_Stock
            .Batch_Dtl_StockPlusMinus = PlusMinus

            UpdateEdit_Batch_Dtl = .Update_Batch_Detail(Con, True)

        End With

    End Function


    ''' <summary>
    ''' Adds each loyalty detail row of the bill, times PlusMinus, back into the customer's loyalty
    ''' head, then deletes that detail. It returns String.Empty when there are no rows.
    ''' </summary>
    Function Edit_Loylaty_Prg(ByVal Bill_no As Long, Prop_Voucher_Code As Long, Prop_Tran_Type As ClsTransaction.Transaction, ByVal Con_Tran As ZendeNo.ClsConnection, ByVal Tmp_Dv As DataView, ByVal PlusMinus As Integer) As String

        Try
            Sql = "select LoyPrg_Tran_No, LoyPrg_Tran_Type, LoyPrg_Code, LoyPrg_Cust_Code, LoyPrg_Amt, LoyPrg_Points from Tran_LoyaltyPrg_Dtl with (nolock)"
            Sql = Sql & " where LoyPrg_Tran_No = " & Bill_no

            ' For nt_sales, rows of type 38 or 39 are also picked up alongside the voucher code.
            If Prop_Tran_Type = ClsTransaction.Transaction.nt_sales Then
                Sql = Sql & " and (LoyPrg_Tran_Type = " & Prop_Voucher_Code & " or LoyPrg_Tran_Type = 38 or LoyPrg_Tran_Type = 39)"
            Else
                Sql = Sql & " and LoyPrg_Tran_Type = " & Prop_Voucher_Code
            End If

            Con_Tran.Remove_DataTable("Edit_LoyaltyPrg_Points", False)
            Con_Tran.Fill_DataSet(Sql, "Edit_LoyaltyPrg_Points", False)
            ' The view is built from the shared Con_DataSet, which Fill_DataSet on Con_Tran is
            ' expected to populate.
            Tmp_Dv = New DataView(Con_DataSet.Tables("Edit_LoyaltyPrg_Points"), "", "", DataViewRowState.CurrentRows)

            If Tmp_Dv.Count > 0 Then
                For v As Integer = 0 To Tmp_Dv.Count - 1
                    ' With an amount of 250, 25 points and PlusMinus -1, the head's amount falls
                    ' by 250 and its points by 25.
                    Sql = "Update Tran_LoyaltyPrg_Head set LoyPrg_Amount = LoyPrg_Amount + " & Val(Tmp_Dv(v).Item("LoyPrg_Amt") & "") * PlusMinus & ", LoyPrg_Points = LoyPrg_Points + " & Val(Tmp_Dv(v).Item("LoyPrg_Points") & "") * PlusMinus
                    Sql = Sql & " where LoyPrg_Cust_Code = " & Val(Tmp_Dv(v).Item("LoyPrg_Cust_Code") & "") & " and LoyPrg_Code = " & Val(Tmp_Dv(v).Item("LoyPrg_Code") & "")
                    Con_Tran.Execute(Sql)

                    ' Removes every detail row with this row's transaction number and type, not
                    ' just the current row.
                    Sql = "Delete from Tran_LoyaltyPrg_Dtl"
                    Sql = Sql & " where LoyPrg_Tran_No = " & Val(Tmp_Dv(v).Item("LoyPrg_Tran_No") & "") & " and LoyPrg_Tran_Type = " & Val(Tmp_Dv(v).Item("LoyPrg_Tran_Type") & "")
                    Con_Tran.Execute(Sql)

                Next
            End If
        Catch ex As Exception
            ' The Finally block still runs before the message is returned.
            Edit_Loylaty_Prg = ex.Message
            Exit Function
        Finally
            Con_Tran.Remove_DataTable("Edit_LoyaltyPrg_Points", False)
            Tmp_Dv.Dispose()
        End Try

        Edit_Loylaty_Prg = String.Empty

    End Function

    ''' <summary>
    ''' Builds one UPDATE ... FROM statement that shifts a counter column on Mast_Dist_Item_Offer by
    ''' the quantities recorded in Tran_Dist_Item_Offer for one transaction. It has no declared
    ''' return type, so it returns an Object: an empty string, or the error message.
    ''' </summary>
    Public Function Update_Purchase_Offer(ByVal Tran_Type As String, ByVal Tran_No As Long, ByVal Field_Name As String, ByVal AddSub As String)

        Dim sql1 As String = ""
        Dim sql2 As String = ""

        Try
            sql2 = "select Dist_Off_No as off_no, Dist_Off_Item_code as code, Dist_Off_Qty as qty, Dist_Off_Mrp as mrp" & vbLf
            sql2 = sql2 & "from Tran_Dist_Item_Offer" & vbLf
            sql2 = sql2 & "where Dist_Off_TranNo = " & Tran_No & " and Dist_Off_TranType = '" & Replace(Tran_Type, "'", "''") & "'" & vbLf

            ' Field_Name and AddSub are inserted as-is into the SQL. With "dist_off_sold_qty" and
            ' "-", an offer row with qty 3 turns a sold quantity of 10 into 7.
            sql1 = "update Mast_Dist_Item_Offer Set " & Field_Name & " = " & Field_Name & " " & AddSub & " qty" & vbLf
            sql1 = sql1 & "from (" & vbLf
            sql1 = sql1 & sql2
            sql1 = sql1 & ") s" & vbLf
            sql1 = sql1 & "where Dist_Off_No = off_no" & vbLf
            ' The master offer row must match the offer number, item code and MRP of the
            ' transaction's offer row.
            sql1 = sql1 & "and code = dist_off_item_code and mrp = dist_off_mrp" & vbLf

            Con.Execute(sql1)
            Update_Purchase_Offer = ""
        Catch ex As Exception
            Update_Purchase_Offer = ex.Message
        End Try

    End Function

End Module
