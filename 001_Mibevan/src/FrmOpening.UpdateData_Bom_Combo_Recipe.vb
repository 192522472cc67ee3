' Posts three kinds of stock movement from the form's item grid Bp_Item: a BOM issue, a combo pack
' and recipe finished goods. Each posting follows the same order: finish grid editing, run
' Validate_Opening, open Con, begin a transaction, lock and read the Ref_Number counters, get a
' voucher number from GetSeqNo, insert the head and per-row rows, write the counters back, call
' SetSeqNo and commit. Any helper that returns a non-empty message becomes an exception, so the
' whole posting rolls back. The BOM issue and combo postings first cache the stocked batch detail
' rows for the grid's batches in the data table "Stock_Update_Batch_Detail". The finished goods
' cost comes from Get_Cost_Calculation.
Imports System.Data.SqlClient
Partial Public Class FrmOpening
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True once the transaction has committed, even if the closing message then fails. It
    ''' returns False when validation fails or when any step throws and the work is rolled back.
    ''' </summary>
    Private Function UpdateData_Bom_Issue() As Boolean
        UpdateData_Bom_Issue = False
        Dim Batch_dtl_Code As Long
        Dim Bom_Code As Long
        Dim Bom_Count As Long
        Dim ErrStr As String
        Dim I As Integer
        Dim Bom_Tran As Cls_Recipe_Management
        Dim Batch_Tran As Cls_Tran_Batch

        Dim Batch_str As String = String.Empty
        Dim Batch_str2 As String = String.Empty
        Bom_Tran = New Cls_Recipe_Management
        Batch_Tran = New Cls_Tran_Batch

        ' Ends any open grid edit first, so a value still being typed in a cell is part of what
        ' gets validated and posted.
        Call ModItemGrid_Const.GridCheckandEndEdit(Bp_Item)

        If Validate_Opening() = False Then
            Exit Function
        End If
        Try
            Con.Open()
            ' The grid is read as a contiguous block: the scan stops at the first row with a zero
            ' Sno or a blank Name. Batch_str works as a set of the BatchSumIds already seen, each
            ' wrapped in "<<" and ">>" so that 5 cannot match inside 15. Batch_str2 collects one
            ' OR term per distinct id.
            For I = 0 To Bp_Item.RowCount - 1
                If Val(Bp_Item.Item("Sno", I).Value) <> 0 And Trim(Bp_Item.Item("Name", I).Value) <> String.Empty Then
                    If Not Batch_str.Contains("<<" & Val(Bp_Item.Item("BatchSumId", I).Value) & ">>") Then
                        Batch_str = Batch_str & "<<" & Val(Bp_Item.Item("BatchSumId", I).Value) & ">>"

                        If Batch_str2 <> String.Empty Then
                            Batch_str2 = Batch_str2 & " or "
                        End If
                        ' Example: rows with BatchSumId 5, 7, 5 leave Batch_str as "<<5>><<7>>"
                        ' and Batch_str2 as "BatchDtl_Batch_Code = 5 or BatchDtl_Batch_Code = 7".
                        Batch_str2 = Batch_str2 + "BatchDtl_Batch_Code = " & Val(Bp_Item.Item("BatchSumId", I).Value)
                    End If
                Else
                    Exit For
                End If
            Next

            ' Loads only the detail rows that still have stock, for the batches in the grid. The
            ' query runs before the transaction begins.
            Sql = "Select BatchDtl_Code, BatchDtl_Batch_Code, BatchDtl_Pur_Taxable, BatchDtl_Pur_Tax_Amt, BatchDtl_Cur_Stock"
            Sql = Sql + " from Mast_Item_Batch_Dtl"
            Sql = Sql + " where (" & Batch_str2 & ")"
            Sql = Sql + " and BatchDtl_Cur_Stock > 0"
            ' Any earlier table of this name is dropped first, so the fill does not add to rows
            ' left from a previous posting.
            Con.Remove_DataTable("Stock_Update_Batch_Detail", False)
            Con.Fill_DataSet(Sql, "Stock_Update_Batch_Detail", False)

            Con.BeginTransaction()

            ' Codes are allocated and rows are inserted only when ActionType is empty. The counter
            ' write-back and SetSeqNo below run in every case.
            If ActionType = "" Then

                ' These no-op updates write to the counter rows inside the transaction, so the
                ' rows stay locked until commit or rollback. Two postings therefore cannot read
                ' the same counter value.
                Con.Execute("Update Ref_Number set ref_number = ref_number where Ref_Type = 'BOM Issue'")
                Con.Execute("Update Ref_Number set ref_number = ref_number where Ref_Type = 'Batch Dtl'")
                ' The BOM code is taken as the stored value plus one, while the batch detail
                ' counter is read at its current value.
                Bom_Code = Con.GetValue("Select isnull(ref_number, 0) + 1 from Ref_Number where Ref_Type = 'BOM Issue'")
                Batch_dtl_Code = Con.GetValue("Select isnull(ref_number, 0) from Ref_Number where Ref_Type = 'Batch Dtl'")

                ' GetSeqNo returns the voucher's running number for this voucher, book type,
                ' company, till and date. A result of zero is treated as missing master settings
                ' and aborts the posting.
                Bom_Count = GetSeqNo(Con, "Tran_Bom_Head", "", "Bom_Comp", "", "", "Bom_Ref_No", "Bom_Date", Prop_Voucher_Code, Prop_BookTypeCode, Prop_Multiple_Company_Code, 0, Till_Name, Prop_SystemDate, "", "", "")

                If Bom_Count = 0 Then
                    Throw New Exception("No Master settings for this Transaction")
                End If

                ' The head row goes in before any detail. Each grid row then passes through three
                ' steps, in order: update the batch summary, insert a batch detail, and insert the
                ' BOM issue detail.
                ErrStr = Insert_Bom_Issue_Head(Bom_Tran, Bom_Code, Bom_Count, Prop_Multiple_Company_Code, Val(Txt_PlanNo.Text), Prop_Multiple_Location_Code, Val(TxtItemCode.Text))
                If ErrStr <> String.Empty Then
                    Throw New Exception(ErrStr)
                End If

                ' This loop stops at the first row with a zero Sno or zero Code, not at the first
                ' blank Name as the scan above does.
                For I = 0 To Bp_Item.RowCount - 1
                    If Val(Bp_Item.Item("Sno", I).Value) <> 0 And Val(Bp_Item.Item("Code", I).Value) <> 0 Then
                        ErrStr = Update_Batch_Sum(Batch_Tran, I, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code, Bom_Code, False)
                        If ErrStr <> String.Empty Then
                            Throw New Exception(ErrStr)
                        End If

                        ErrStr = Insert_Batch_Dtl(Batch_Tran, I, Bom_Code, Bom_Count, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code, False)
                        If ErrStr <> String.Empty Then
                            Throw New Exception(ErrStr)
                        End If

                        ErrStr = Insert_Bom_Issue_Dtl(Bom_Tran, I, Bom_Code, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code)
                        If ErrStr <> String.Empty Then
                            Throw New Exception(ErrStr)
                        End If

                    Else
                        Exit For
                    End If
                Next
            End If
            ' Storing Bom_Code makes the next posting's "+ 1" read produce the following number.
            Con.Execute("Update Ref_Number set ref_number = " & Bom_Code & " where Ref_Type = 'BOM Issue'")

            ' SetSeqNo commits the running number used for this voucher. A zero result again means
            ' missing settings, which rolls back everything above.
            Bom_Count = SetSeqNo(Con, Prop_Voucher_Code, Prop_BookTypeCode, Prop_Multiple_Company_Code, 0, Bom_Count, Prop_SystemDate, Till_Name, "")
            If Bom_Count = 0 Then
                Throw New Exception("No Master settings for this Transaction")
            End If

            Con.CommitTransaction()

        Catch ex As Exception
            ' The error is reported here and the function returns False. Nothing written in the
            ' transaction remains.
            Con.RollBack()
            Con.Close()
            Call ShowErrorMsg(Me.Name, "UpdateData_Bom_Issue", ex, "", MsgBoxStyle.Critical)
            Exit Function
        Finally
            Con.Close()
        End Try

        Try
            ' This runs after the connection is closed. Because the data is already committed, a
            ' failure while showing the number is reported but still counts as success.
            Call Show_RefNo("Please note the BOM No : " & Bom_Count, "")
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "UpdateData_Bom_Issue", ex, "", MsgBoxStyle.Critical)
            UpdateData_Bom_Issue = True
            Exit Function
        End Try

        UpdateData_Bom_Issue = True
    End Function

    ''' <summary>
    ''' Follows the BOM issue flow for the component rows, then writes the combo pack itself as one
    ''' more batch entry and detail row. It uses the extra counters Variant Code and Variant ID.
    ''' </summary>
    Private Function UpdateData_Combo() As Boolean
        UpdateData_Combo = False
        Dim Batch_dtl_Code, Combo_Code, Combo_Count, Variant_Code, Variant_Id As Long
        Dim ErrStr As String
        Dim I As Integer
        Dim Combo_Tran As Cls_Tran_Combo
        Dim Batch_Tran As Cls_Tran_Batch

        Dim Batch_str As String = String.Empty
        Dim Batch_str2 As String = String.Empty

        Combo_Tran = New Cls_Tran_Combo
        Batch_Tran = New Cls_Tran_Batch

        Call ModItemGrid_Const.GridCheckandEndEdit(Bp_Item)

        If Validate_Opening() = False Then
            Exit Function
        End If

        Try
            Con.Open()

            For I = 0 To Bp_Item.RowCount - 1
                If Val(Bp_Item.Item("Sno", I).Value) <> 0 And Trim(Bp_Item.Item("Name", I).Value) <> String.Empty Then
                    If Not Batch_str.Contains("<<" & Val(Bp_Item.Item("BatchSumId", I).Value) & ">>") Then
                        Batch_str = Batch_str & "<<" & Val(Bp_Item.Item("BatchSumId", I).Value) & ">>"

                        If Batch_str2 <> String.Empty Then
                            Batch_str2 = Batch_str2 & " or "
                        End If
                        Batch_str2 = Batch_str2 + "BatchDtl_Batch_Code = " & Val(Bp_Item.Item("BatchSumId", I).Value)
                    End If
                Else
                    Exit For
                End If
            Next

            Sql = "Select BatchDtl_Code, BatchDtl_Batch_Code, BatchDtl_Pur_Taxable, BatchDtl_Pur_Tax_Amt, BatchDtl_Cur_Stock"
            Sql = Sql + " from Mast_Item_Batch_Dtl"
            Sql = Sql + " where (" & Batch_str2 & ")"
            Sql = Sql + " and BatchDtl_Cur_Stock > 0"
            Con.Remove_DataTable("Stock_Update_Batch_Detail", False)
            Con.Fill_DataSet(Sql, "Stock_Update_Batch_Detail", False)

            Con.BeginTransaction()

            If ActionType = "" Then

                Con.Execute("Update Ref_Number set ref_number = ref_number where Ref_Type = 'Combo Transaction'")
                Con.Execute("Update Ref_Number set ref_number = ref_number where Ref_Type = 'Batch Dtl'")
                Combo_Code = Con.GetValue("Select isnull(ref_number, 0) + 1 from Ref_Number where Ref_Type = 'Combo Transaction'")
                Batch_dtl_Code = Con.GetValue("Select isnull(ref_number, 0) from Ref_Number where Ref_Type = 'Batch Dtl'")
                ' The variant counters are read here but not locked by a no-op update. They are
                ' written back unconditionally further down.
                Variant_Code = Con.GetValue("Select isnull(ref_number, 0) from Ref_Number where Ref_Type = 'Variant Code'")
                Variant_Id = Con.GetValue("Select isnull(ref_number, 0) from Ref_Number where Ref_Type = 'Variant ID'")

                Combo_Count = GetSeqNo(Con, "Tran_Combo_Head", "", "Combo_Comp", "", "", "Combo_Ref_No", "Combo_Date", Prop_Voucher_Code, Prop_BookTypeCode, Prop_Multiple_Company_Code, 0, Till_Name, Prop_SystemDate, "", "", "")

                If Combo_Count = 0 Then
                    Throw New Exception("No Master settings for this Transaction")
                End If

                ' The combo head is written before its component rows. Each component row updates
                ' its batch summary, inserts a batch detail, and inserts a combo detail with the
                ' flag False.
                ErrStr = Insert_Combo_Head(Combo_Tran, Combo_Code, Combo_Count, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code)
                If ErrStr <> String.Empty Then
                    Throw New Exception(ErrStr)
                End If

                For I = 0 To Bp_Item.RowCount - 1
                    If Val(Bp_Item.Item("Sno", I).Value) <> 0 And Val(Bp_Item.Item("Code", I).Value) <> 0 Then

                        ErrStr = Update_Batch_Sum(Batch_Tran, I, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code, Combo_Code, False)
                        If ErrStr <> String.Empty Then
                            Throw New Exception(ErrStr)
                        End If

                        ErrStr = Insert_Batch_Dtl(Batch_Tran, I, Combo_Code, Combo_Count, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code, False)
                        If ErrStr <> String.Empty Then
                            Throw New Exception(ErrStr)
                        End If

                        ErrStr = Insert_Combo_Dtl(Combo_Tran, I, Combo_Code, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code, False)
                        If ErrStr <> String.Empty Then
                            Throw New Exception(ErrStr)
                        End If
                    Else
                        Exit For
                    End If
                Next

                ' Recomputes the pack's totals from the posted component rows before its own batch
                ' rows are written. Example: TaxableCost values 100 and 50 with TxtQty 3 give
                ' TxtNetAmt 150 and TxtNetCost 50.
                With Bp_Item
                    TxtNetAmt.Text = ""
                    For I = 0 To .RowCount - 1
                        If Val(Bp_Item.Item("Sno", I).Value) <> 0 And Val(Bp_Item.Item("Code", I).Value) <> 0 Then
                            TxtNetAmt.Text = Val(TxtNetAmt.Text) + Val(.Item("TaxableCost", I).Value)
                        Else
                            Exit For
                        End If
                    Next

                    TxtNetCost.Text = Val(TxtNetAmt.Text) / Val(TxtQty.Text)

                End With
                ' One new batch detail code is reserved for the pack itself. It is passed to
                ' Insert_Batch_Dtl_Combo and stored back as the Batch Dtl counter.
                Batch_dtl_Code = Batch_dtl_Code + 1

                ' Only an item type of 4 takes new variant numbers. For other types the counters
                ' are written back with the values they were read with.
                If Val(TxtItemType.Text) = 4 Then
                    Variant_Code = Variant_Code + 1
                    Variant_Id = Variant_Id + 1
                End If

                ErrStr = Update_Batch_Sum_Combo(Batch_Tran, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code)
                If ErrStr <> String.Empty Then
                    Throw New Exception(ErrStr)
                End If

                ErrStr = Insert_Batch_Dtl_Combo(Batch_Tran, Combo_Code, Combo_Count, Batch_dtl_Code, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code)
                If ErrStr <> String.Empty Then
                    Throw New Exception(ErrStr)
                End If

                ErrStr = Insert_Combo_Dtl(Combo_Tran, I, Combo_Code, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code, True)
                If ErrStr <> String.Empty Then
                    Throw New Exception(ErrStr)
                End If
            End If

            ' All four counters are stored in the same transaction as the rows that used them, so
            ' a rollback also undoes the numbering.
            Con.Execute("Update Ref_Number set ref_number = " & Combo_Code & " where Ref_Type = 'Combo Transaction'")
            Con.Execute("Update Ref_Number set ref_number = " & Batch_dtl_Code & " where Ref_Type = 'Batch Dtl'")
            Con.Execute("Update Ref_Number set ref_number = " & Variant_Code & " where Ref_Type = 'Variant Code'")
            Con.Execute("Update Ref_Number set ref_number = " & Variant_Id & " where Ref_Type = 'Variant ID'")

            Combo_Count = SetSeqNo(Con, Prop_Voucher_Code, Prop_BookTypeCode, Prop_Multiple_Company_Code, 0, Combo_Count, Prop_SystemDate, Till_Name, "")
            If Combo_Count = 0 Then
                Throw New Exception("No Master settings for this Transaction")
            End If

            Con.CommitTransaction()

        Catch ex As Exception
            Con.RollBack()
            Con.Close()
            Call ShowErrorMsg(Me.Name, "UpdateData_Combo", ex, "", MsgBoxStyle.Critical)
            Exit Function
        Finally
            Con.Close()
        End Try
        Try
            ' A failure to show this message still returns True, because the pack is already
            ' committed.
            Call Show_RefNo("Please note the Combo Pack No : " & Combo_Count, "")
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "After UpdateData_Combo", ex, "", MsgBoxStyle.Critical)
            UpdateData_Combo = True
            Exit Function
        End Try

        UpdateData_Combo = True
    End Function

    ''' <summary>
    ''' Posts each grid row as a finished good. Each row gets a new batch detail whose cost is the
    ''' total BOM issue cost for that item and plan.
    ''' </summary>
    Private Function UpdateData_Recipe_finished_Goods() As Boolean
        UpdateData_Recipe_finished_Goods = False
        Dim Batch_dtl_Code, Recipe_Code, Recipe_Count As Long
        Dim ErrStr As String
        Dim I As Integer
        Dim Combo_Tran As Cls_Tran_Combo
        Dim Batch_Tran As Cls_Tran_Batch
        Dim Batch_str As String = String.Empty
        Dim Batch_str2 As String = String.Empty
        Dim Prd_Cost As Double = 0
        Combo_Tran = New Cls_Tran_Combo
        Batch_Tran = New Cls_Tran_Batch

        Call ModItemGrid_Const.GridCheckandEndEdit(Bp_Item)

        If Validate_Opening() = False Then
            Exit Function
        End If

        Try
            ' No batch detail table is cached here; the work goes straight into the transaction.
            Con.Open()

            Con.BeginTransaction()

            If ActionType = "" Then

                '-- Finished Goods
                Con.Execute("Update Ref_Number set ref_number = ref_number where Ref_Type = 'Bom Finished Goods'")
                Con.Execute("Update Ref_Number set ref_number = ref_number where Ref_Type = 'Batch Dtl'")
                ' The recipe code is the stored value plus one. The batch detail counter is read
                ' at its current value and then incremented per row before use.
                Recipe_Code = Con.GetValue("Select isnull(ref_number, 0) + 1 from Ref_Number where Ref_Type = 'Bom Finished Goods'")
                Batch_dtl_Code = Con.GetValue("Select isnull(ref_number, 0) from Ref_Number where Ref_Type = 'Batch Dtl'")

                Recipe_Count = GetSeqNo(Con, "Tran_Production_Finished_Goods", "", "Prd_Plan_Comp", "", "", "Prd_Finished_Refno", "Prd_Finished_Date", Prop_Voucher_Code, Prop_BookTypeCode, Prop_Multiple_Company_Code, 0, Till_Name, Prop_SystemDate, "", "", "")

                If Recipe_Count = 0 Then
                    Throw New Exception("No Master settings for this Transaction")
                End If

                For I = 0 To Bp_Item.RowCount - 1
                    If Val(Bp_Item.Item("Sno", I).Value) <> 0 And Val(Bp_Item.Item("Code", I).Value) <> 0 Then
                        ' Example: with a stored counter of 120 and three rows, the rows get 121,
                        ' 122 and 123, and 123 is written back below.
                        Batch_dtl_Code = Batch_dtl_Code + 1
                        ' The production cost is the BOM issue cost for this item and plan. An
                        ' error there yields Nothing, which aborts the posting here.
                        Dim Cost_Value As Object = Get_Cost_Calculation(Val(Bp_Item.Item("Code", I).Value), Val(Bp_Item.Item("RefNo", I).Value))
                        If Cost_Value Is Nothing Then
                            Throw New Exception("Production cost could not be calculated")
                        End If
                        Prd_Cost = Cost_Value
                        ' The head-level Recipe_Code and Recipe_Count are repeated on every row.
                        ' Each row also gets its own batch detail code and production cost.
                        ErrStr = Insert_Recipe_Finished_Goods_Dtl(Recipe_Tran, I, Recipe_Code, Prop_Multiple_Company_Code, Prd_Cost, Batch_dtl_Code, Recipe_Count)
                        If ErrStr <> String.Empty Then
                            Throw New Exception(ErrStr)
                        End If

                        ' Each row then updates its batch summary and inserts its batch detail at
                        ' the same Prd_Cost, in that order.
                        ErrStr = Update_Batch_Sum_Recipe(Batch_Tran, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code, I)
                        If ErrStr <> String.Empty Then
                            Throw New Exception(ErrStr)
                        End If

                        ErrStr = Insert_Batch_Dtl_Recipe(Batch_Tran, Recipe_Code, Recipe_Count, Batch_dtl_Code, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code, I, Prd_Cost)
                        If ErrStr <> String.Empty Then
                            Throw New Exception(ErrStr)
                        End If

                    Else
                        Exit For
                    End If
                Next

            End If

            ' Both counters are stored inside the transaction, so a failure anywhere leaves them
            ' unchanged.
            Con.Execute("Update Ref_Number set ref_number = " & Recipe_Code & " where Ref_Type = 'Bom Finished Goods'")
            Con.Execute("Update Ref_Number set ref_number = " & Batch_dtl_Code & " where Ref_Type = 'Batch Dtl'")
            Recipe_Count = SetSeqNo(Con, Prop_Voucher_Code, Prop_BookTypeCode, Prop_Multiple_Company_Code, 0, Recipe_Count, Prop_SystemDate, Till_Name, "")
            If Recipe_Count = 0 Then
                Throw New Exception("No Master settings for this Transaction")
            End If

            Con.CommitTransaction()

        Catch ex As Exception
            Con.RollBack()
            Con.Close()
            Call ShowErrorMsg(Me.Name, "UpdateData_Recipe_finished_Goods", ex, "", MsgBoxStyle.Critical)
            Exit Function
        Finally
            Con.Close()
        End Try
        Try
            ' The message text reuses the combo method's name in the error source, but the outcome
            ' is the same: the committed posting still returns True.
            Call Show_RefNo("Please note the Bom Finished Goods No : " & Recipe_Count, "")
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "After UpdateData_Combo", ex, "", MsgBoxStyle.Critical)
            UpdateData_Recipe_finished_Goods = True
            Exit Function
        End Try

        UpdateData_Recipe_finished_Goods = True
    End Function

    ''' <summary>
    ''' Sums Bom_Item_Net_cost over every BOM issue detail whose head matches the given item and
    ''' plan. With no matching rows, Isnull turns the sum into 0, so an unissued item costs 0 rather
    ''' than failing. The return type is Object so that Nothing, returned only after an exception
    ''' has been shown, can be told apart from a real 0. The query runs on the shared Con while the
    ''' caller's transaction is open.
    ''' </summary>
    Private Function Get_Cost_Calculation(Recipe_code As Integer, Plan_No As Integer) As Object
        Try
            Sql = "Select Isnull(Sum(Bom_Item_Net_cost),0) From Tran_Bom_Dtl Dtl"
            Sql = Sql & " Inner Join Tran_Bom_Head Head On Dtl.Bom_No=Head.Bom_No"
            ' Val turns both arguments into plain numbers before they are put into the SQL text.
            Sql = Sql & " Where Bom_Prd_Item_code=" & Val(Recipe_code) & " And Bom_Prd_Plan_no=" & Val(Plan_No)
            Dim Bom_Cost As Double = Con.GetValue(Sql)
            Return Bom_Cost
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Get_Cost_Calculation", ex, "", MsgBoxStyle.Critical)
        End Try
        Return Nothing
    End Function
End Class
