' Saves an opening-stock entry or a split-stock entry from the Bp_Item grid inside one database
' transaction. Both methods validate the grid, lock and read the Ref_Number counters, and claim a
' reference number through GetSeqNo. They then insert a head record and, for each grid row, batch,
' variant and detail records, before writing the advanced counters back, confirming the number
' with SetSeqNo and committing. A non-empty message from any helper, or any exception, rolls the
' whole transaction back and reports the error, so no partial entry or counter change survives.
' The split path first prices every row by spreading the gap between the grid total and TxtNetAmt
' as a uniform discount.
Partial Public Class FrmOpening
    Inherits System.Windows.Forms.Form

#Region "Property"
#End Region

#Region "Variable"

#End Region

    ''' <summary>
    ''' Returns False when validation or anything inside the transaction fails, and True once
    ''' committed. For each row it writes the batch summary, batch detail, optional variant detail,
    ''' opening detail, optional EAN code, optional item tax codes and optional serial numbers, in
    ''' that order.
    ''' </summary>
    Private Function UpdateData_Opening() As Boolean
        Dim TranNo, RefNo, BatchDtlId, SerialTranNo, VariantCode, VariantId As Long
        Dim i As Integer
        Dim ErrMsg As String
        Dim Obj_Opening As New Cls_Tran_Opening
        Dim Obj_Batch As New Cls_Tran_Batch

        ' Commits any cell still being edited, so validation and the save loop read the latest
        ' grid values.
        GridCheckandEndEdit(Bp_Item)
        If Not Validate_Opening() Then Return False

        Try
            Con.Open()
            Con.BeginTransaction()
            If ActionType = "" Then
                ' These no-op updates lock the two counter rows inside the transaction, so a
                ' concurrent save that touches the same counters waits until this one commits or
                ' rolls back instead of reading the same values.
                Con.Execute("Update Ref_Number set ref_number = ref_number where Ref_Type = 'Opening Transaction'")
                Con.Execute("Update Ref_Number set ref_number = ref_number where Ref_Type = 'Batch Dtl'")
                ' TranNo is read as the next number, while the other counters are read as the last
                ' used value and are incremented before each use. For example, a Batch Dtl of 120
                ' gives three rows 121, 122 and 123, and 123 is written back.
                TranNo = CLng(Con.GetValue("Select isnull(ref_number, 0) + 1 from Ref_Number where Ref_Type = 'Opening Transaction'"))
                BatchDtlId = CLng(Con.GetValue("Select isnull(ref_number, 0) from Ref_Number where Ref_Type = 'Batch Dtl'"))
                VariantCode = CLng(Con.GetValue("Select isnull(ref_number, 0) from Ref_Number where Ref_Type = 'Variant Code'"))
                VariantId = CLng(Con.GetValue("Select isnull(ref_number, 0) from Ref_Number where Ref_Type = 'Variant ID'"))
                SerialTranNo = CLng(Con.GetValue("Select isnull(ref_number, 0) from Ref_Number where Ref_Type = 'Serial Tran No'"))

                RefNo = CLng(GetSeqNo(Con, "Tran_Open_Head", "Open_Book_Type", "Open_Comp", "", "", "Open_Ref_No", "Open_Date", Prop_Voucher_Code, Prop_BookTypeCode, Prop_Multiple_Company_Code, 0, Till_Name, Prop_SystemDate, "", "", ""))
                ' A zero from GetSeqNo means no numbering is set up for this voucher and book
                ' type, so the save is aborted before anything is inserted.
                If RefNo = 0 Then Throw New Exception("No Master settings for this Transaction")

                ErrMsg = Insert_Opening_Head(Obj_Opening, TranNo, RefNo, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code)
                If ErrMsg <> String.Empty Then Throw New Exception(ErrMsg)

                ' Rows are saved top-down until the first row whose Sno or Code evaluates to zero
                ' (Val gives 0 for blank or non-numeric text), and no row below it is saved.
                For i = 0 To Bp_Item.RowCount - 1
                    If Val(Bp_Item("Sno", i).Value) <> 0 And Val(Bp_Item("Code", i).Value) <> 0 Then
                        BatchDtlId += 1
                        ' The assigned ids are stored in the row's cells before the inserts run;
                        ' after a rollback the cells keep these values, and a retry overwrites
                        ' them with freshly read counters.
                        Bp_Item("BatchDtlId", i).Value = BatchDtlId
                        ' Only rows with Item_Type 4 consume a variant code and id, so two such
                        ' rows take a Variant ID of 57 to 59.
                        If Val(Bp_Item("Item_Type", i).Value) = 4 Then
                            VariantCode += 1
                            VariantId += 1
                            Bp_Item("Variant_Code", i).Value = VariantCode
                            Bp_Item("Variant_ID", i).Value = Get_Formated_Variant_Id(VariantId)
                        End If

                        ErrMsg = Update_Batch_Sum(Obj_Batch, i, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code, TranNo, True)
                        If ErrMsg <> String.Empty Then Throw New Exception(ErrMsg)

                        ErrMsg = Insert_Batch_Dtl(Obj_Batch, i, TranNo, RefNo, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code, True)
                        If ErrMsg <> String.Empty Then Throw New Exception(ErrMsg)

                        If Val(Bp_Item("Item_Type", i).Value) = 4 Then
                            ErrMsg = Insert_Variant_Dtl(Obj_Batch, i, TranNo, RefNo, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code, 1)
                            If ErrMsg <> String.Empty Then
                                ' Moves grid focus to the failing row before the error is raised,
                                ' so the user lands on it after the message.
                                Bp_Item.CurrentCell = Bp_Item("UD_Id", i)
                                Throw New Exception(ErrMsg)
                            End If
                        End If

                        ErrMsg = Insert_Opening_Dtl(Obj_Opening, i, TranNo, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code)
                        If ErrMsg <> String.Empty Then Throw New Exception(ErrMsg)

                        If Trim(CStr(Bp_Item("EanCode", i).Value)) <> String.Empty Then
                            ErrMsg = Insert_Item_Eancode(CLng(Val(Bp_Item("Code", i).Value)), Trim(CStr(Bp_Item("EanCode", i).Value)), 0)
                            If ErrMsg <> String.Empty Then Throw New Exception(ErrMsg)
                        End If

                        ' The item master's tax codes are updated from this row only when its
                        ' surcharge percentage is zero.
                        If Val(Bp_Item("TaxSurCharge_Perc", i).Value) = 0 Then
                            ErrMsg = Update_Item_TaxCode(CLng(Val(Bp_Item("Code", i).Value)), CLng(Val(Bp_Item("Tax_Code", i).Value)), CLng(Val(Bp_Item("Sal_Tax_Code", i).Value)))
                            If ErrMsg <> String.Empty Then Throw New Exception(ErrMsg)
                        End If

                        If Bp_Item("Serial_Details", i).Value <> "" Then
                            ' These shared properties are set before Parse_Sting so the serial
                            ' records carry this transaction type, number and row Sno.
                            Mod_Serialized.Prop_Trantype = Prop_Tran_Type
                            Mod_Serialized.prop_Tranno = CInt(TranNo)
                            Mod_Serialized.Prop_Serial_Transno = CInt(Bp_Item("Sno", i).Value)
                            ErrMsg = Parse_Sting(ActionType, CStr(Bp_Item("Serial_Details", i).Value), SerialTranNo, CDbl(Bp_Item("Qty", i).Value))
                            If ErrMsg <> "" Then Throw New Exception(ErrMsg)
                        End If
                    Else
                        Exit For
                    End If
                Next
            End If

            ' Each counter is written back with the last value used, inside the transaction, so a
            ' rollback restores the counters together with the inserted rows.
            Con.Execute("Update Ref_Number set ref_number = " & TranNo & " where Ref_Type = 'Opening Transaction'")
            Con.Execute("Update Ref_Number set ref_number = " & BatchDtlId & " where Ref_Type = 'Batch Dtl'")
            Con.Execute("Update Ref_Number set ref_number = " & VariantCode & " where Ref_Type = 'Variant Code'")
            Con.Execute("Update Ref_Number set ref_number = " & VariantId & " where Ref_Type = 'Variant ID'")
            Con.Execute("Update Ref_Number set ref_number = " & SerialTranNo & " where Ref_Type = 'Serial Tran No'")

            ' SetSeqNo runs only after all inserts have succeeded, and a zero result still rolls
            ' everything back.
            RefNo = CLng(SetSeqNo(Con, Prop_Voucher_Code, Prop_BookTypeCode, Prop_Multiple_Company_Code, 0, RefNo, Prop_SystemDate, Till_Name, ""))
            If RefNo = 0 Then Throw New Exception("No Master settings for this Transaction")

            Con.CommitTransaction()
        Catch ex As Exception
            ' The rollback discards the head, the details and the counter changes alike; Finally
            ' still runs before False is returned.
            Con.RollBack()
            Con.Close()
            ShowErrorMsg(Me.Name, "UpdateData_Opening", ex, "", MsgBoxStyle.Critical)
            Return False
        Finally
            Con.Close()
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Works like the opening save, but it also checks stock availability, loads the source batch,
    ''' prices the rows from TxtNetAmt and writes one split detail record before the per-row ones.
    ''' It has no EAN, tax-code or serial steps.
    ''' </summary>
    Private Function UpdateData_Split() As Boolean
        Dim TranNo, RefNo, BatchDtlId As Long
        Dim i As Integer
        Dim VariantCode, VariantId As Long
        Dim TotalValue As Double
        Dim ErrMsg As String
        Dim Obj_Split As New Cls_Tran_Split
        Dim Obj_Batch As New Cls_Tran_Batch

        GridCheckandEndEdit(Bp_Item)
        If Not Validate_Opening() Then Return False
        If Not Check_Stock_Availability() Then Return False

        Try
            Con.Open()
            ' Val keeps the batch code numeric, and blank text gives 0.
            Dim Cond As String = " BatchDtl_Batch_Code = " & Val(TxtBatchCode.Text)
            Sql = "Select BatchDtl_Code, BatchDtl_Batch_Code, BatchDtl_Pur_Taxable, BatchDtl_Pur_Tax_Amt, BatchDtl_Cur_Stock"
            Sql += " from Mast_Item_Batch_Dtl"
            Sql = Sql & " where (" & Cond & ")"
            ' Only batch detail rows with stock on hand are loaded, into a table that is removed
            ' first so no rows from an earlier save remain. This read happens before the
            ' transaction begins.
            Sql += " and BatchDtl_Cur_Stock > 0"
            Con.Remove_DataTable("Stock_Update_Batch_Detail", False)
            Con.Fill_DataSet(Sql, "Stock_Update_Batch_Detail", False)

            Con.BeginTransaction()
            If ActionType = "" Then
                ' Locks the split and batch counters for the rest of the transaction, as in the
                ' opening save.
                Con.Execute("Update Ref_Number set ref_number = ref_number where Ref_Type = 'Split Transaction'")
                Con.Execute("Update Ref_Number set ref_number = ref_number where Ref_Type = 'Batch Dtl'")
                TranNo = CLng(Con.GetValue("Select isnull(ref_number, 0) + 1 from Ref_Number where Ref_Type = 'Split Transaction'"))
                BatchDtlId = CLng(Con.GetValue("Select isnull(ref_number, 0) from Ref_Number where Ref_Type = 'Batch Dtl'"))
                VariantCode = CLng(Con.GetValue("Select isnull(ref_number, 0) from Ref_Number where Ref_Type = 'Variant Code'"))
                VariantId = CLng(Con.GetValue("Select isnull(ref_number, 0) from Ref_Number where Ref_Type = 'Variant ID'"))

                RefNo = CLng(GetSeqNo(Con, "Tran_Split_Head", "", "Split_Comp", "", "", "Split_Ref_No", "Split_Date", Prop_Voucher_Code, Prop_BookTypeCode, Prop_Multiple_Company_Code, 0, Till_Name, Prop_SystemDate, "", "", ""))
                If RefNo = 0 Then Throw New Exception("No Master settings for this Transaction")

                ErrMsg = Insert_Split_Head(Obj_Split, TranNo, RefNo, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code)
                If ErrMsg <> String.Empty Then Throw New Exception(ErrMsg)

                ' These head-level steps run once, before the grid rows are priced and inserted.
                ErrMsg = Update_Batch_Sum_Split(Obj_Batch)
                If ErrMsg <> String.Empty Then Throw New Exception(ErrMsg)

                ErrMsg = Insert_Batch_Dtl_Split(Obj_Batch, TranNo, RefNo, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code)
                If ErrMsg <> String.Empty Then Throw New Exception(ErrMsg)

                ErrMsg = Insert_Split_Dtl(Obj_Split, i, TranNo, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code, True)
                If ErrMsg <> String.Empty Then Throw New Exception(ErrMsg)

                With Bp_Item
                    Dim DiscPerc, TaxPerc, TaxAmt As Double
                    For i = 0 To .RowCount - 1
                        ' Totals Qty times Selling across every grid row; blank rows add zero.
                        TotalValue += Val(.Item("Qty", i).Value) * Val(.Item("Selling", i).Value)
                    Next
                    ' DiscPerc is the gap to the entered net amount as a percentage of that total:
                    ' a total of 200 and a net amount of 180 give (200 - 180) * 100 / 200 = 10.
                    DiscPerc = Val(TotalValue) - Val(TxtNetAmt.Text)
                    DiscPerc = Val(DiscPerc) * 100
                    DiscPerc = Val(DiscPerc) / Val(TotalValue)

                    For i = 0 To .RowCount - 1
                        ' Every selling price is cut by the same percentage, so Qty times Rate
                        ' sums back to the net amount; at 10 percent, 50 becomes 45 and 100
                        ' becomes 90.
                        .Item("Rate", i).Value = Val(.Item("Selling", i).Value) * (1 - DiscPerc / 100)
                        .Item("NetCost", i).Value = Val(.Item("Rate", i).Value)
                        TaxPerc = Val(.Item("Tax_Perc", i).Value)
                        ' Tax is treated as included in NetCost and extracted from it: 90 at 12
                        ' percent gives 90 / 112 * 12 = 9.64 after rounding.
                        TaxAmt = Math.Round(Val(.Item("NetCost", i).Value) / (100 + TaxPerc) * TaxPerc, 2)
                        .Item("Tax_Amt", i).Value = TaxAmt
                        ' CalcMarg runs after Rate, NetCost and Tax_Amt are set, so it sees the
                        ' discounted values.
                        CalcMarg(Bp_Item, .Get_Column_Index("UD_Id"), i, "", Prop_Tran_Type, i, "M", 0, 0, False, 0, False, 0, -99)
                    Next
                End With

                ' Uses the same row loop as the opening save: it assigns ids, writes batch and
                ' variant records, and stops at the first row with a zero Sno or Code.
                For i = 0 To Bp_Item.RowCount - 1
                    If Val(Bp_Item("Sno", i).Value) <> 0 And Val(Bp_Item("Code", i).Value) <> 0 Then
                        BatchDtlId += 1
                        Bp_Item("BatchDtlId", i).Value = BatchDtlId
                        If Val(Bp_Item("Item_Type", i).Value) = 4 Then
                            VariantCode += 1
                            VariantId += 1
                            Bp_Item("Variant_Code", i).Value = VariantCode
                            Bp_Item("Variant_ID", i).Value = Get_Formated_Variant_Id(VariantId)
                        End If

                        ErrMsg = Update_Batch_Sum(Obj_Batch, i, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code, TranNo, True)
                        If ErrMsg <> String.Empty Then Throw New Exception(ErrMsg)

                        ErrMsg = Insert_Batch_Dtl(Obj_Batch, i, TranNo, RefNo, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code, True)
                        If ErrMsg <> String.Empty Then Throw New Exception(ErrMsg)

                        If Val(Bp_Item("Item_Type", i).Value) = 4 Then
                            ErrMsg = Insert_Variant_Dtl(Obj_Batch, i, TranNo, RefNo, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code, 1)
                            If ErrMsg <> String.Empty Then
                                Bp_Item.CurrentCell = Bp_Item("UD_Id", i)
                                Throw New Exception(ErrMsg)
                            End If
                        End If

                        ErrMsg = Insert_Split_Dtl(Obj_Split, i, TranNo, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code, False)
                        If ErrMsg <> String.Empty Then Throw New Exception(ErrMsg)
                    Else
                        Exit For
                    End If
                Next
            End If

            ' Each counter is written back inside the transaction, so a rollback undoes it too.
            Con.Execute("Update Ref_Number set ref_number = " & TranNo & " where Ref_Type = 'Split Transaction'")
            Con.Execute("Update Ref_Number set ref_number = " & BatchDtlId & " where Ref_Type = 'Batch Dtl'")
            Con.Execute("Update Ref_Number set ref_number = " & VariantCode & " where Ref_Type = 'Variant Code'")
            Con.Execute("Update Ref_Number set ref_number = " & VariantId & " where Ref_Type = 'Variant ID'")

            RefNo = CLng(SetSeqNo(Con, Prop_Voucher_Code, Prop_BookTypeCode, Prop_Multiple_Company_Code, 0, RefNo, Prop_SystemDate, Till_Name, ""))
            If RefNo = 0 Then Throw New Exception("No Master settings for this Transaction")

            Con.CommitTransaction()
        Catch ex As Exception
            Con.RollBack()
            Con.Close()
            ShowErrorMsg(Me.Name, "UpdateData_Split", ex, "", MsgBoxStyle.Critical)
            Return False
        Finally
            Con.Close()
        End Try

        ' Reached only after a successful commit, because the Catch above returns first.
        Try
            Show_RefNo("Please note the Split Stock No : " & RefNo, "")
            If Bp_Confirm("Do you want to print Barcode ?", "Barcode Print", MessageBoxIcon.Question, 2, "Yes", "No") = MsgBoxResult.Yes Then
                My.Forms.FrmMain.Call_Menu(2005, True, TranNo, 0, 54)
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "After UpdateData_Split", ex, "", MsgBoxStyle.Critical)
            ' The split is already committed, so a failure while showing the number or opening the
            ' barcode print still returns True.
            Return True
        End Try
        Return True
    End Function
End Class
