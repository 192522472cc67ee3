' Replays sales bills saved in the offline tables into the live sales, stock, payment, outstanding
' and loyalty tables, all inside one database transaction. Offline_Sync first caches batch stock,
' parent/child item weights, item flags and customer flags, then walks each offline sale head row
' in order, gives it new sequence numbers and calls the private helpers. Each helper selects its
' rows by the offline bill number, fills a shared transaction object or builds SQL, and returns an
' empty string on success or an error message. Any message is thrown, so the catch rolls back
' every bill. On success the sequence counters are reset from the live tables, the offline tables
' are cleared, and the transaction commits.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Imports System.Math
''' <summary>
''' Holds the offline sync routine and its helpers. The transaction objects below are shared by
''' every bill and every row within one run.
''' </summary>
Module Mod_Offline
    ''' <summary>
    ''' Created once per module and reused for each bill. Each helper assigns the properties it
    ''' needs before calling the object's insert or update method.
    ''' </summary>
    Private Sales_Tran As New Cls_Tran_Sales
    Private Batch_Tran As New Cls_Tran_Batch
    Private Agent_Out_Tran As New Cls_Out_Agent
    Private Cust_Out_Tran As New Cls_Out_Customer
    Private Due_Out_Tran As New Cls_Due_Customer
    Private Loy_Prg_Tran As New Cls_Mast_Loyalty
    ''' <summary>
    ''' Progress box shown during a sync. After each run, whether it succeeds or fails, it is
    ''' replaced with a new instance so the next call starts with a fresh box.
    ''' </summary>
    Private MyFlash_Msg As New ZendeNo.Bp_Message_Box
    ''' <summary>
    ''' Returns True only after every offline bill is written and the transaction commits. It
    ''' returns False when the inner catch rolls back. When the outer catch handles an error, such
    ''' as one raised while loading the lookups before the transaction opens, there is no Return, so
    ''' the result is the default False.
    ''' </summary>
    Public Function Offline_Sync() As Boolean
        Try
            ' New_RefNo is reused for two counters: the customer receipt sequence per credit
            ' tender row, and the agent sequence once per bill.
            Dim New_RefNo As Long, New_DueRefNo As Long
            Dim New_RecpRefNo As Long
            Dim Res As String
            Dim New_Bill_No As Long, New_Bill_RefNo As Long
            Dim New_Bill_Seq As Long
            ' Reset to 0 for each bill before the detail loop adds up the net amounts that qualify
            ' for loyalty.
            Dim Loyalty_Amt As Double = 1
            Dim Rcd() As DataRow
            Dim Dv_Sales_Dtl As New DataView
            ' Batch used for the current detail row. A value of 0 means no batch could be
            ' resolved, and the stock summary and stock detail steps are skipped for that row.
            Dim Batch_Code As Long = 0
            ' Position returned by Dv_Item_1.Find. DataView.Find returns -1 when the item code is
            ' not in the view.
            Dim Inc As Long = 0

            ' Runs before any offline table is read from Con_DataSet below.
            Con.Check_Offline_Table()
            Dim Dt_Sales_Head As New DataTable, Dt_Sales_Dtl As New DataTable, Dt_Sales_Head_Note As New DataTable, Dt_Sales_Dtl_Note As New DataTable
            Dim Dt_Sales_Payment As New DataTable, Dt_Sales_Agent As New DataTable, Dt_Sales_Deliv As New DataTable, Dt_Sales_Deliv_Dtl As New DataTable
            Dim Dv_Item_1 As New DataView, Dv_Cust_2 As New DataView
            Dim Dt_SalesMan_Head As New DataTable, Dt_SalesMan_Dtl As New DataTable

            ' Caches only the batch detail rows with stock above zero. The detail loop treats a
            ' bill's batch as usable when it appears here, so a batch whose stock has run out is
            ' looked up again from the item.
            Sql = "Select BatchDtl_Code, BatchDtl_Batch_Code, BatchDtl_Item_Code, BatchDtl_Pur_Taxable, BatchDtl_Pur_Tax_Amt, BatchDtl_Cur_Stock, BatchDtl_Cur_Stock as BatchDtl_Batch_Cur_Stock"
            Sql = Sql & " from Mast_Item_Batch_Dtl with (nolock)"
            Sql = Sql & " where BatchDtl_Cur_Stock > 0"
            ' Each cached lookup is removed from Con_DataSet before it is filled again under the
            ' same name, so every run works from a fresh read.
            Con.Remove_DataTable("Stock_Update_Batch_Detail", False)
            Con.Fill_DataSet(Sql, "Stock_Update_Batch_Detail", False)

            ' Pairs each type 6 item with its type 5 bulk parent and gives Parent_Qty as child
            ' weight divided by parent weight. For example, child weight 250 and parent weight
            ' 1000 give 0.25. A null parent weight counts as 1, and children with no parent are
            ' dropped by the where clause.
            Sql = "Select Child_Item_Code, isnull(Parent_Item_Code, 0) as Parent_Item_Code, (Child_Item_Weight / cast(isnull(Parent_Item_Weight, 1) as money)) as Parent_Qty"
            Sql = Sql & " from ("
            Sql = Sql & " Select Item_Code as Child_Item_Code, Item_Weight as Child_Item_Weight, Item_Bulk_Code as Child_Item_Bulk_Code"
            Sql = Sql & " from Mast_Item with (nolock)"
            Sql = Sql & " where Item_Type = 6"
            Sql = Sql & " ) CI"
            Sql = Sql & " left outer join ("
            Sql = Sql & " Select Item_Code as Parent_Item_Code, Item_Name, Item_Allow_Neg, Item_Weight as Parent_Item_Weight"
            Sql = Sql & " from Mast_Item with (nolock)"
            Sql = Sql & " where Item_Type = 5"
            Sql = Sql & " ) PI on Parent_Item_Code = isnull(Child_Item_Bulk_Code, 0)"
            Sql = Sql & " where isnull(Parent_Item_Code, 0) <> 0"
            Con.Remove_DataTable("Stock_Update_Parent_Child_Batch_Detail", False)
            Con.Fill_DataSet(Sql, "Stock_Update_Parent_Child_Batch_Detail", False)

            ' The offline tables are taken from Con_DataSet as they stand. Off_Tran_Sales_Head
            ' drives the main loop, and every other table is filtered by the offline bill number.
            Dt_Sales_Head = Con_DataSet.Tables("Off_Tran_Sales_Head")
            Dt_Sales_Head_Note = Con_DataSet.Tables("Off_Tran_Sales_Head_Note")
            Dt_Sales_Agent = Con_DataSet.Tables("Off_Tran_Sales_Head_Agent")
            Dt_SalesMan_Head = Con_DataSet.Tables("Off_Tran_SalesMan_Head")
            Dt_SalesMan_Dtl = Con_DataSet.Tables("Off_Tran_SalesMan_Dtl")
            Dt_Sales_Dtl = Con_DataSet.Tables("Off_Tran_Sales_Dtl")
            Dt_Sales_Dtl_Note = Con_DataSet.Tables("Off_Tran_Sales_Dtl_Note")
            Dt_Sales_Payment = Con_DataSet.Tables("Off_Tran_Paym_Dtl")
            Dt_Sales_Deliv = Con_DataSet.Tables("Off_Tran_Delivery")
            Dt_Sales_Deliv_Dtl = Con_DataSet.Tables("Off_Tran_Delivery_Dtl")
            Dim Dt_Denom As DataTable = Con_DataSet.Tables("Off_Tran_Coupon_Denom_Dtl")

            ' Item lookup sorted on Item_Code, because DataView.Find searches the sort column. It
            ' supplies the loyalty flag here and the item type in the batch helpers.
            Sql = "Select Item_Code, Item_Type, Item_Allow_Loyalty"
            Sql = Sql & " from Mast_Item"
            Con.Remove_DataTable("Offline_Mast_Item", False)
            Con.Fill_DataSet(Sql, "Offline_Mast_Item", False)
            Dv_Item_1 = New DataView(Con_DataSet.Tables("Offline_Mast_Item"), "", "Item_Code", DataViewRowState.CurrentRows)

            ' Customer lookup. It is narrowed later with RowFilter to the bill's customer to read
            ' Cust_Loyalty_Allowed.
            Sql = "Select Cust_Code, Cust_Mobile, Cust_Loyalty_Allowed"
            Sql = Sql & " from Mast_Customer"
            Con.Remove_DataTable("Offline_Mast_Customer", False)
            Con.Fill_DataSet(Sql, "Offline_Mast_Customer", False)
            Dv_Cust_2 = New DataView(Con_DataSet.Tables("Offline_Mast_Customer"), "", "Cust_Code", DataViewRowState.CurrentRows)
            Try
                ' Runs before the connection and transaction are opened, so it is not part of the
                ' rollback below.
                Check_N_Backup_Offline_Table()
                Con.Open()
                ' Every write for every bill goes through this one transaction. A failure in any
                ' bill undoes all bills, and the offline tables are only cleared on a fully
                ' successful run.
                Con.BeginTransaction()
                With Dt_Sales_Head
                    Dim RowIndex_Sal_Head As Integer = 0
                    ' One iteration per offline bill, in the row order of Off_Tran_Sales_Head.
                    For RowIndex_Sal_Head = 0 To .Rows.Count - 1
                        ' Lets the form pump messages so the progress box can repaint during a
                        ' long loop.
                        Application.DoEvents()

                        ' Live numbers for this bill. New_Bill_Seq becomes the bill number in
                        ' every live row, while the offline bill_no is only used to find this
                        ' bill's rows. Both counters are written back with Set_RefNum only after
                        ' every step of the bill succeeds.
                        New_Bill_Seq = Get_RefNum("Sales Transaction", True)
                        New_RecpRefNo = Get_RefNum("Tender Receipt", True)
                        ' Starts as the offline reference number. Stock detail, outstanding and
                        ' loyalty entries use it, and SetSeqNo replaces it at the end of the
                        ' iteration.
                        New_Bill_RefNo = Val(.Rows(RowIndex_Sal_Head)("bill_ref_no") & "")

                        MyFlash_Msg.Show_Flash_Msg("Message", "Tital", MessageBoxIcon.Information)
                        MyFlash_Msg.Show_Flash_Msg(vbCr & vbCr & vbCr & vbCr & vbCr, "Data Synchronize", MessageBoxIcon.Information)
                        MyFlash_Msg.Show_Flash_Msg("Processing Record " & RowIndex_Sal_Head + 1 & "/" & .Rows.Count, "Data Synchronize", MessageBoxIcon.Information)

                        ' Create_Session returns text containing '='. Val of the part after the
                        ' first '=' becomes New_Bill_No, so a result ending '=125' gives 125. If
                        ' there is no '=', GetValue(1) raises IndexOutOfRangeException and the
                        ' whole run rolls back.
                        Res = Create_Session(.Rows(RowIndex_Sal_Head)("bill_date"), .Rows(RowIndex_Sal_Head)("ctr_Code"), .Rows(RowIndex_Sal_Head)("user_id"), False, True)
                        ' New_Bill_No is passed only to the payment insert.
                        New_Bill_No = Val(Res.Split("="c).GetValue(1))

                        MyFlash_Msg.Show_Flash_Msg("Processing Record " & RowIndex_Sal_Head + 1 & "/" & .Rows.Count & vbCr & "Delivery", "Data Synchronize", MessageBoxIcon.Information)
                        ' Helpers return String.Empty on success. A message is turned into an
                        ' exception so the catch below rolls everything back; the same pattern
                        ' follows each step.
                        Res = Create_Delivery_Head(Val(.Rows(RowIndex_Sal_Head)("bill_no")), New_Bill_Seq, Dt_Sales_Deliv)
                        If Res <> String.Empty Then Throw New Exception(Res)

                        MyFlash_Msg.Show_Flash_Msg("Processing Record " & RowIndex_Sal_Head + 1 & "/" & .Rows.Count & vbCr & "Payment", "Data Synchronize", MessageBoxIcon.Information)
                        ' Payment rows are written with the new receipt number, the session
                        ' number, the new bill number and the bill's customer code.
                        Res = Insert_Payment_Offline(New_RecpRefNo, New_Bill_No, New_Bill_Seq, Val(.Rows(RowIndex_Sal_Head)("bill_no")), Dt_Sales_Payment, Val(.Rows(RowIndex_Sal_Head)("bill_cust_code")))
                        If Res <> String.Empty Then Throw New Exception(Res)

                        MyFlash_Msg.Show_Flash_Msg("Processing Record " & RowIndex_Sal_Head + 1 & "/" & .Rows.Count & vbCr & "Coupon Denomination", "Data Synchronize", MessageBoxIcon.Information)
                        Res = Insert_Coupon_Denom_Offline(New_Bill_Seq, Val(.Rows(RowIndex_Sal_Head)("bill_no")), Dt_Denom)
                        If Res <> String.Empty Then Throw New Exception(Res)

                        MyFlash_Msg.Show_Flash_Msg("Processing Record " & RowIndex_Sal_Head + 1 & "/" & .Rows.Count & vbCr & "Sale Head", "Data Synchronize", MessageBoxIcon.Information)
                        Res = Insert_Sales_Head(Sales_Tran, New_Bill_Seq, Val(.Rows(RowIndex_Sal_Head)("bill_no")), Dt_Sales_Head)
                        If Res <> String.Empty Then Throw New Exception(Res)

                        MyFlash_Msg.Show_Flash_Msg("Processing Record " & RowIndex_Sal_Head + 1 & "/" & .Rows.Count & vbCr & "Sale Agent", "Data Synchronize", MessageBoxIcon.Information)
                        Res = Insert_Sales_Head_Agent(Agent_Out_Tran, New_Bill_Seq, Val(.Rows(RowIndex_Sal_Head)("bill_no")), Dt_Sales_Agent)
                        If Res <> String.Empty Then Throw New Exception(Res)

                        ' Salesman head and detail rows are written only when Inst_Module_SalesMan
                        ' is set. Otherwise any offline salesman rows are not copied, though their
                        ' tables are still cleared at the end.
                        If Inst_Module_SalesMan Then
                            MyFlash_Msg.Show_Flash_Msg("Processing Record " & RowIndex_Sal_Head + 1 & "/" & .Rows.Count & vbCr & "SaleMan Head", "Data Synchronize", MessageBoxIcon.Information)
                            Res = Insert_SalesMan_Head(Sales_Tran, New_Bill_Seq, Val(.Rows(RowIndex_Sal_Head)("bill_no")), Dt_SalesMan_Head)
                            If Res <> String.Empty Then Throw New Exception(Res)

                            MyFlash_Msg.Show_Flash_Msg("Processing Record " & RowIndex_Sal_Head + 1 & "/" & .Rows.Count & vbCr & "SaleMan Detail", "Data Synchronize", MessageBoxIcon.Information)
                            Res = Insert_SalesMan_Dtl(Sales_Tran, New_Bill_Seq, Val(.Rows(RowIndex_Sal_Head)("bill_no")), Dt_SalesMan_Dtl)
                            If Res <> String.Empty Then Throw New Exception(Res)
                        End If

                        ' All detail rows of this bill. Each row then goes through batch
                        ' resolution, stock summary, stock detail, sales detail, delivery detail
                        ' and loyalty in that order.
                        Rcd = Dt_Sales_Dtl.Select("Bill_No = " & Val(.Rows(RowIndex_Sal_Head)("bill_no")))
                        ' Starts at -1 and is increased at the top of the loop, so the progress
                        ' text reads 0/3, 1/3, 2/3 for three rows.
                        Dim RowIndex_Sales_Dtl As Integer = -1
                        Loyalty_Amt = 0
                        For Each DR As DataRow In Rcd
                            RowIndex_Sales_Dtl = RowIndex_Sales_Dtl + 1

                            MyFlash_Msg.Show_Flash_Msg("Processing Record " & RowIndex_Sal_Head + 1 & "/" & .Rows.Count & vbCr & "Detail " & RowIndex_Sales_Dtl & "/" & Rcd.Count & vbCr & "Stock Summary", "Data Synchronize", MessageBoxIcon.Information)

                            ' Starts with the batch stored on the offline row. If that batch is
                            ' not in the positive-stock cache, the item's batch is looked up
                            ' instead.
                            Batch_Code = Val(DR("Bill_Batch_Code"))
                            Dv_Sales_Dtl = New DataView(Con_DataSet.Tables("Stock_Update_Batch_Detail"), "BatchDtl_Batch_Code = " & Val(DR("Bill_Batch_Code")), "", DataViewRowState.CurrentRows)

                            If Dv_Sales_Dtl.Count = 0 Then
                                ' First fallback is the item's batch at the row's master selling
                                ' price. Con.GetValue's result is concatenated with an empty
                                ' string so a null gives "" and Val gives 0.
                                Sql = "Select Batch_Code from Mast_Item_Batch where Batch_Item_Code = " & Val(DR("Bill_Item_Code")) & " and Batch_Selling = " & Val(DR("Bill_Mast_Selling"))
                                Batch_Code = Val(Con.GetValue(Sql) & "")
                                If Val(Batch_Code) = 0 Then
                                    ' Second fallback is the item's batch with the highest code.
                                    Sql = "Select Batch_Code from Mast_Item_Batch where Batch_Item_Code = " & Val(DR("Bill_Item_Code")) & " Order by Batch_Code desc"
                                    Batch_Code = Val(Con.GetValue(Sql) & "")
                                End If

                                Dv_Sales_Dtl = New DataView(Con_DataSet.Tables("Stock_Update_Batch_Detail"), "BatchDtl_Batch_Code = " & Val(Batch_Code), "", DataViewRowState.CurrentRows)
                                ' If the chosen batch has no stock row cached, it must still have
                                ' a row in Mast_Item_Batch_Dtl. Otherwise Batch_Code drops to 0
                                ' and the stock steps are skipped.
                                If Dv_Sales_Dtl.Count = 0 Then
                                    Sql = "Select Batchdtl_Batch_Code from Mast_Item_Batch_Dtl where BatchDtl_Batch_Code = " & Val(Batch_Code)
                                    Batch_Code = Val(Con.GetValue(Sql) & "")
                                End If
                                ' Writes the resolved batch back into the offline row.
                                ' Update_Batch_Sum, Insert_Batch_Dtl and Insert_Sales_Dtl read
                                ' Bill_Batch_Code from the row, not from Batch_Code.
                                If Val(Batch_Code) > 0 Then
                                    DR.BeginEdit()
                                    DR("Bill_Batch_Code") = Val(Batch_Code)
                                    DR.EndEdit()
                                End If
                            End If

                            If Val(Batch_Code) > 0 Then
                                ' PlusMinus -1 lowers the batch's stock by the row's sold plus
                                ' free quantity.
                                Res = Update_Batch_Sum(Batch_Tran, Val(.Rows(RowIndex_Sal_Head)("bill_no")), Val(DR("bill_sno")), -1, Dt_Sales_Dtl, Dv_Item_1)
                                If Res <> String.Empty Then Throw New Exception(Res)
                            End If

                            MyFlash_Msg.Show_Flash_Msg("Processing Record " & RowIndex_Sal_Head + 1 & "/" & .Rows.Count & vbCr & "Detail " & RowIndex_Sales_Dtl & "/" & Rcd.Count & vbCr & "Stock Dtl", "Data Synchronize", MessageBoxIcon.Information)
                            If Val(Batch_Code) > 0 Then
                                ' Book type 1 maps to voucher code 3 and every other book type to
                                ' 4. The same mapping is used for outstanding, loyalty and
                                ' SetSeqNo below.
                                If Val(.Rows(RowIndex_Sal_Head)("Bill_Book_Type")) = 1 Then
                                    ' Must run before Insert_Sales_Dtl, because it writes
                                    ' Bill_Taxable_PurcAmt back into the row and the sales detail
                                    ' profit subtracts that value.
                                    Res = Insert_Batch_Dtl(Batch_Tran, New_Bill_Seq, New_Bill_RefNo, Val(.Rows(RowIndex_Sal_Head)("bill_no")), Val(DR("bill_sno")), -1, 3, .Rows(RowIndex_Sal_Head)("bill_Date"), Dt_Sales_Dtl, Dv_Item_1)
                                Else
                                    Res = Insert_Batch_Dtl(Batch_Tran, New_Bill_Seq, New_Bill_RefNo, Val(.Rows(RowIndex_Sal_Head)("bill_no")), Val(DR("bill_sno")), -1, 4, .Rows(RowIndex_Sal_Head)("bill_Date"), Dt_Sales_Dtl, Dv_Item_1)
                                End If
                                If Res <> String.Empty Then Throw New Exception(Res)
                            End If

                            MyFlash_Msg.Show_Flash_Msg("Processing Record " & RowIndex_Sal_Head + 1 & "/" & .Rows.Count & vbCr & "Detail " & RowIndex_Sales_Dtl & "/" & Rcd.Count & vbCr & "Sales detail", "Data Synchronize", MessageBoxIcon.Information)
                            Res = Insert_Sales_Dtl(Sales_Tran, New_Bill_Seq, Val(.Rows(RowIndex_Sal_Head)("bill_no")), Val(DR("bill_sno")), Dt_Sales_Dtl)
                            If Res <> String.Empty Then Throw New Exception(Res)

                            MyFlash_Msg.Show_Flash_Msg("Processing Record " & RowIndex_Sal_Head + 1 & "/" & .Rows.Count & vbCr & "Detail " & RowIndex_Sales_Dtl & "/" & Rcd.Count & vbCr & "Delivery detail", "Data Synchronize", MessageBoxIcon.Information)
                            ' Delivery detail rows are matched by both bill number and serial, so
                            ' each detail row writes only its own deliveries.
                            Res = Create_Delivery_Dtl(Val(.Rows(RowIndex_Sal_Head)("bill_no")), New_Bill_Seq, Val(DR("bill_sno")), Dt_Sales_Deliv_Dtl)
                            If Res <> String.Empty Then Throw New Exception(Res)

                            ' Items missing from the lookup give -1 and add nothing to the loyalty
                            ' amount.
                            Inc = Dv_Item_1.Find(Val(DR("Bill_Item_Code")))
                            If Inc >= 0 Then
                                If Val(Dv_Item_1.Item(Inc)("Item_Allow_Loyalty")) = 1 Then
                                    MyFlash_Msg.Show_Flash_Msg("Processing Record " & RowIndex_Sal_Head + 1 & "/" & .Rows.Count & vbCr & "Detail " & RowIndex_Sales_Dtl & "/" & Rcd.Count & vbCr & "Loyalty detail", "Data Synchronize", MessageBoxIcon.Information)
                                    ' VB And binds tighter than Or. A row counts when (the
                                    ' discount config is 1, or both cash and item discounts are 0)
                                    ' and (the price level config is 1, or it has no price level).
                                    ' For example, with both configs 0, no cash discount and an
                                    ' item discount of 5, the row is excluded.
                                    If ((Val(Config_Var_Loyalty_For_Discount_Items_Value) = 1 Or Val(.Rows(RowIndex_Sal_Head)("Bill_Cash_Disc1_Amt")) = 0 And Val(DR("Bill_Item_Disc_Amt")) = 0) And (Val(Config_Var_Loyalty_For_PriceLevel_Items_Value) = 1 Or Val(DR("Bill_Pl_Code") & "") = 0)) Then
                                        ' Adds the row's net amount. For example, eligible rows of
                                        ' 100 and 50 give a Loyalty_Amt of 150 for the bill.
                                        Loyalty_Amt = Loyalty_Amt + Val(DR("Bill_Net_Amt"))
                                    End If
                                End If
                            End If
                        Next

                        MyFlash_Msg.Show_Flash_Msg("Processing Record " & RowIndex_Sal_Head + 1 & "/" & .Rows.Count & vbCr & "Sales Profit", "Data Synchronize", MessageBoxIcon.Information)
                        ' Runs after all detail rows are inserted for the new bill number.
                        Res = Update_Sales_Head_Profit(Sales_Tran, New_Bill_Seq)
                        If Res <> String.Empty Then Throw New Exception(Res)

                        MyFlash_Msg.Show_Flash_Msg("Processing Record " & RowIndex_Sal_Head + 1 & "/" & .Rows.Count & vbCr & "Credit or Due", "Data Synchronize", MessageBoxIcon.Information)
                        ' Only tender type 3 (customer outstanding) and tender type 6 (due
                        ' outstanding) create entries; other tender types are skipped. Each
                        ' qualifying payment row takes its own sequence number, stored back right
                        ' after its insert succeeds.
                        Rcd = Dt_Sales_Payment.Select("Bill_Paym_Tran_No = " & Val(.Rows(RowIndex_Sal_Head)("bill_no")))
                        RowIndex_Sales_Dtl = -1
                        For Each DR As DataRow In Rcd
                            If Val(DR("Bill_Paym_TenderType") & "") = 3 Then
                                New_RefNo = Get_RefNum("Receipt_Seq Transaction", True)
                                If Val(.Rows(RowIndex_Sal_Head)("Bill_Book_Type")) = 1 Then
                                    ' Passes the head table. The helper selects the head row by
                                    ' offline bill number, so customer, date, company and counter
                                    ' come from the head, and only the amount comes from the
                                    ' payment row.
                                    Res = Insert_Cust_Outstanding(Cust_Out_Tran, New_Bill_Seq, Val(.Rows(RowIndex_Sal_Head)("bill_no")), New_RefNo, New_Bill_RefNo, 3, Val(DR("Bill_Paym_Amount")), 1, Dt_Sales_Head)
                                Else
                                    Res = Insert_Cust_Outstanding(Cust_Out_Tran, New_Bill_Seq, Val(.Rows(RowIndex_Sal_Head)("bill_no")), New_RefNo, New_Bill_RefNo, 4, Val(DR("Bill_Paym_Amount")), 1, Dt_Sales_Head)
                                End If
                                If Res <> String.Empty Then Throw New Exception(Res)
                                Set_RefNum("Receipt_Seq Transaction", New_RefNo)
                            ElseIf Val(DR("Bill_Paym_TenderType") & "") = 6 Then
                                New_DueRefNo = Get_RefNum("DUERecpt_Seq Transaction", True)
                                If Val(.Rows(RowIndex_Sal_Head)("Bill_Book_Type")) = 1 Then
                                    Res = Insert_Due_Outstanding(Due_Out_Tran, New_Bill_Seq, Val(.Rows(RowIndex_Sal_Head)("bill_no")), New_DueRefNo, New_Bill_RefNo, 3, Val(DR("Bill_Paym_Amount")), 1, Dt_Sales_Head)
                                Else
                                    Res = Insert_Due_Outstanding(Due_Out_Tran, New_Bill_Seq, Val(.Rows(RowIndex_Sal_Head)("bill_no")), New_DueRefNo, New_Bill_RefNo, 4, Val(DR("Bill_Paym_Amount")), 1, Dt_Sales_Head)
                                End If
                                If Res <> String.Empty Then Throw New Exception(Res)
                                Set_RefNum("DUERecpt_Seq Transaction", New_DueRefNo)
                            End If
                        Next
                        'sales agent outstanding
                        MyFlash_Msg.Show_Flash_Msg("Processing Record " & RowIndex_Sal_Head + 1 & "/" & .Rows.Count & vbCr & "Agent Outstanding", "Data Synchronize", MessageBoxIcon.Information)
                        ' The bill's agent entries take the agent's own sequence number, as an agent payment does.
                        New_RefNo = Get_RefNum("Agent_Seq_Transaction", True)
                        ' One agent sequence number is shared by all agent rows of this bill.
                        If Val(.Rows(RowIndex_Sal_Head)("Bill_Book_Type")) = 1 Then
                            Res = Insert_Agent_Outstanding(Agent_Out_Tran, New_Bill_Seq, Val(.Rows(RowIndex_Sal_Head)("bill_no")), New_RefNo, New_Bill_RefNo, 3, 1, Dt_Sales_Agent, Dt_Sales_Head, RowIndex_Sal_Head)
                        Else
                            Res = Insert_Agent_Outstanding(Agent_Out_Tran, New_Bill_Seq, Val(.Rows(RowIndex_Sal_Head)("bill_no")), New_RefNo, New_Bill_RefNo, 4, 1, Dt_Sales_Agent, Dt_Sales_Head, RowIndex_Sal_Head)
                        End If
                        If Res <> String.Empty Then Throw New Exception(Res)
                        ' The agent counter is stored only when the bill has agent rows, so bills
                        ' without agents leave it unchanged.
                        If Dt_Sales_Agent.Select("Bill_No = " & Val(.Rows(RowIndex_Sal_Head)("bill_no"))).Length > 0 Then Set_RefNum("Agent_Seq_Transaction", New_RefNo)


                        MyFlash_Msg.Show_Flash_Msg("Processing Record " & RowIndex_Sal_Head + 1 & "/" & .Rows.Count & vbCr & "Loyalty", "Data Synchronize", MessageBoxIcon.Information)
                        ' Loyalty is written only when the module is installed, the customer
                        ' exists in the lookup and Cust_Loyalty_Allowed is 1. The RowFilter is
                        ' replaced on each bill.
                        If Inst_Module_Loyalty = True Then
                            Dv_Cust_2.RowFilter = "Cust_Code = " & Val(.Rows(RowIndex_Sal_Head)("bill_cust_code"))
                            If Dv_Cust_2.Count > 0 Then
                                If Val(Dv_Cust_2(0)("Cust_Loyalty_Allowed")) = 1 Then
                                    If Val(.Rows(RowIndex_Sal_Head)("Bill_Book_Type")) = 1 Then
                                        ' Passes the accumulated eligible amount for the whole
                                        ' bill, not per detail row.
                                        Res = Insert_Loylaty_Prg(Loy_Prg_Tran, New_Bill_Seq, New_Bill_RefNo, 1, Val(Loyalty_Amt), Val(.Rows(RowIndex_Sal_Head)("bill_cust_code")), .Rows(RowIndex_Sal_Head)("bill_date"), .Rows(RowIndex_Sal_Head)("ctr_code"), 3, ClsTransaction.Transaction.nt_sales, 0, False, "")
                                    Else
                                        Res = Insert_Loylaty_Prg(Loy_Prg_Tran, New_Bill_Seq, New_Bill_RefNo, 1, Val(Loyalty_Amt), Val(.Rows(RowIndex_Sal_Head)("bill_cust_code")), .Rows(RowIndex_Sal_Head)("bill_date"), .Rows(RowIndex_Sal_Head)("ctr_code"), 4, ClsTransaction.Transaction.nt_sales, 0, False, "")
                                    End If
                                    If Res <> String.Empty Then Throw New Exception(Res)
                                End If
                            End If
                        End If
                        ' Stored only after every step of this bill has succeeded. A failure later
                        ' in the same run still rolls back through the catch.
                        Set_RefNum("Sales Transaction", New_Bill_Seq)
                        Set_RefNum("Tender Receipt", New_RecpRefNo)
                        If Val(.Rows(RowIndex_Sal_Head)("Bill_Book_Type")) = 1 Then
                            ' Records the bill's reference number against book type, company,
                            ' invoice type, date and counter, using the same voucher code 3 or 4
                            ' mapping.
                            New_Bill_RefNo = SetSeqNo(Con, 3, CInt(Val(.Rows(RowIndex_Sal_Head)("Bill_Book_Type"))),
                                CInt(Val(.Rows(RowIndex_Sal_Head)("Bill_Comp"))), CInt(Val(.Rows(RowIndex_Sal_Head)("Bill_Invoice_Type"))), New_Bill_RefNo, .Rows(RowIndex_Sal_Head)("Bill_Date"),
                                .Rows(RowIndex_Sal_Head)("Ctr_Code"), "")
                        Else
                            New_Bill_RefNo = SetSeqNo(Con, 4, CInt(Val(.Rows(RowIndex_Sal_Head)("Bill_Book_Type"))),
                                CInt(Val(.Rows(RowIndex_Sal_Head)("Bill_Comp"))), CInt(Val(.Rows(RowIndex_Sal_Head)("Bill_Invoice_Type"))), New_Bill_RefNo, .Rows(RowIndex_Sal_Head)("Bill_Date"),
                                .Rows(RowIndex_Sal_Head)("Ctr_Code"), "")
                        End If
                    Next
                    ' After the loop, both counters are reset to the highest numbers now in the
                    ' live tables. For example, if the largest bill_no is 540, "Sales Transaction"
                    ' is set to 540. An empty table gives Val("") = 0. This also runs when there
                    ' were no offline bills.
                    New_Bill_Seq = Val(Con.GetValue("Select max(bill_no) from tran_sales_head") & "")
                    New_RecpRefNo = Val(Con.GetValue("select max(bill_paym_no) from Tran_Paym_Dtl ") & "")
                    Set_RefNum("Sales Transaction", New_Bill_Seq)
                    Set_RefNum("Tender Receipt", New_RecpRefNo)
                    ' Each offline table is passed to Check_N_Delete_Offline_Table before the
                    ' commit, so an exception here also reaches the rollback.
                    Check_N_Delete_Offline_Table(Dt_Sales_Head, "Off_Tran_Sales_Head")
                    Check_N_Delete_Offline_Table(Dt_Sales_Head_Note, "Off_Tran_Sales_Head_Note")
                    Check_N_Delete_Offline_Table(Dt_Sales_Agent, "Off_Tran_Sales_Head_Agent")
                    Check_N_Delete_Offline_Table(Dt_SalesMan_Head, "Off_Tran_SalesMan_Head")
                    Check_N_Delete_Offline_Table(Dt_SalesMan_Dtl, "Off_Tran_SalesMan_Dtl")
                    Check_N_Delete_Offline_Table(Dt_Sales_Dtl, "Off_Tran_Sales_Dtl")
                    Check_N_Delete_Offline_Table(Dt_Sales_Dtl_Note, "Off_Tran_Sales_Dtl_Note")
                    Check_N_Delete_Offline_Table(Dt_Sales_Payment, "Off_Tran_Paym_Dtl")
                    Check_N_Delete_Offline_Table(Dt_Denom, "Off_Tran_Coupon_Denom_Dtl")
                    Check_N_Delete_Offline_Table(Dt_Sales_Deliv, "Off_Tran_delivery")
                    Check_N_Delete_Offline_Table(Dt_Sales_Deliv_Dtl, "Off_Tran_delivery_dtl")
                    Con.CommitTransaction()
                End With
            Catch ex As Exception
                ' Undoes every bill written in this run and reports the error.
                Con.RollBack()
                ShowErrorMsg("Mod_Offline", "Offline_Sync", ex, "", vbCritical)
                ' The progress box closes with the failed run too, and a fresh one waits for the next.
                If MyFlash_Msg.Visible Then MyFlash_Msg.Exit_Screen(True)
                MyFlash_Msg = New ZendeNo.Bp_Message_Box
                Return False
            End Try


            ' Success path: the progress box is closed and disposed, and a new one is created for
            ' the next run.
            MyFlash_Msg.Exit_Screen(True)
            MyFlash_Msg.Close()
            MyFlash_Msg.Dispose()
            MyFlash_Msg = New ZendeNo.Bp_Message_Box
            Return True
        Catch ex As Exception
            ' Reached for errors outside the transaction, such as loading the lookups or closing
            ' the progress box. No rollback happens here, and the function returns the default
            ' False.
            ShowErrorMsg("Mod_Offline", "Offline_Sync", ex, "", vbCritical)
        End Try
    End Function
    ''' <summary>
    ''' Copies the offline head row into Sales_Tran under the new bill number and inserts it. If no
    ''' head row matches, the result stays Nothing, which VB's string &lt;&gt; treats as equal to
    ''' String.Empty, so the caller carries on.
    ''' </summary>
    Private Function Insert_Sales_Head(ByVal Sales_Tran As Cls_Tran_Sales, ByVal New_Bill_No As Long, ByVal Prev_Bill_No As Long, _
                                        ByVal Dt As DataTable) As String
        Dim Dr() As DataRow
        Dr = Dt.Select("Bill_No = " & Prev_Bill_No)
        With Sales_Tran
            For Each DR1 As DataRow In Dr
                .Sales_Head_No = New_Bill_No
                .Sales_Head_RefNo = Val(DR1("Bill_Ref_No") & "")
                .Sales_Head_Prefix = DR1("Bill_Prefix") & ""
                .Sales_Head_Order_Type = DR1("Bill_Order_Type")
                .Sales_Head_Table_No = DR1("Bill_Table_No")
                .Sales_Head_Steward_Code = DR1("Bill_Steward_Code")
                .Sales_Head_BookType = DR1("Bill_Book_Type")
                .Sales_Head_InvoiceType = DR1("Bill_Invoice_Type")
                .Sales_Head_BillType = DR1("Bill_Type")
                .Sales_Head_Date = DR1("Bill_Date")
                .Sales_Head_Cust_Code = Val(DR1("Bill_Cust_Code") & "")
                .Sales_Head_Net_Amt = Val(DR1("Bill_Net_Amt") & "")
                .Sales_Head_Basic_Amt = Val(DR1("Bill_Basic_Amt") & "")
                .Sales_Head_Item_Disc_Amt = Val(DR1("Bill_Item_Disc_Amt") & "")
                .Sales_Head_Item_Disc2_Amt = Val(DR1("Bill_Item_Disc2_Amt") & "")
                .Sales_Head_Vat_Amt = Val(DR1("Bill_Vat_Amt") & "")
                .Sales_Head_Cess_Amt = Val(DR1("Bill_Cess_Amt") & "")
                .Sales_Head_OthCess_Amt = Val(DR1("Bill_OthCess_Amt") & "")
                .Sales_Head_Cash_Disc1_Perc = Val(DR1("Bill_Cash_Disc1_Perc") & "")
                .Sales_Head_Cash_Disc1_Amt = Val(DR1("Bill_Cash_Disc1_Amt") & "")
                .Sales_Head_Cash_Disc2_Perc = Val(DR1("Bill_Cash_Disc2_Perc") & "")
                .Sales_Head_Cash_Disc2_Amt = Val(DR1("Bill_Cash_Disc2_Amt") & "")
                .Sales_Head_Exchange_Disc_Amt = Val(DR1("Bill_Exchange_amt") & "")
                .Sales_Head_Paym_SrvChrg_Amt = Val(DR1("Bill_Paym_SrvChrg_Amt") & "")
                .Sales_Head_Round_Off_Amt = Val(DR1("Bill_Round_Off_Amt") & "")
                .Sales_Head_Redeem_Dis_Amt = Val(DR1("Bill_Redeem_Dis_amt") & "")
                .Sales_Head_SrvTax_Perc = Val(DR1("Bill_SrvTax_Perc") & "")
                .Sales_Head_SrvTax_Amt = Val(DR1("Bill_SrvTax_Amt") & "")
                .Sales_Head_SrvChrg_Perc = Val(DR1("Bill_SrvChrg_Perc") & "")
                .Sales_Head_SrvChrg_Amt = Val(DR1("Bill_SrvChrg_Amt") & "")
                .Sales_Head_Packing_Amt = Val(DR1("Bill_Packing_Amt") & "")
                .Sales_Head_Freight_Amt = Val(DR1("Bill_Freight_Amt") & "")
                .Sales_Head_Total_Qty = Val(DR1("Bill_Total_Qty") & "")
                ' Keeps a split bill's offset from its parent. With offline bill 100, split 102
                ' and new number 540, the split becomes 542. A split of 0 stays 0.
                If Val(DR1("Bill_split_bno_pk") & "") <> 0 Then
                    .Sales_Head_split_bno_pk = New_Bill_No + (Val(DR1("Bill_split_bno_pk") & "") - Prev_Bill_No)
                Else
                    .Sales_Head_split_bno_pk = Val(DR1("Bill_split_bno_pk") & "")
                End If
                .Sales_Head_Offline_Status = Val(DR1("Bill_Offline_Status") & "")
                .Sales_Head_Time = DR1("Bill_Time")
                .Sales_Head_Status = Val(DR1("Bill_Status"))
                .Sales_Head_Paym_Type = DR1("Bill_Paym_Type")
                .Sales_Head_Paym_Cash_Tender = Val(DR1("Bill_Paym_Cash_Tender") & "")
                .Sales_Head_Paym_Cash_Return = Val(DR1("Bill_Paym_Cash_Return") & "")
                .Sales_Head_Is_Compliment = Val(DR1("Bill_is_Compliment") & "")
                .Sales_Head_Is_Printed = Val(DR1("Bill_is_Printed") & "")
                .Sales_Head_Price_DiffAmt = Val(DR1("Bill_Price_DiffAmt") & "")
                .Sales_Head_Comp_Code = Val(DR1("Bill_Comp") & "")
                .Sales_Head_Loca_Code = Val(DR1("Bill_Loca") & "")
                .Sales_Head_User_ID = DR1("User_Id") & ""
                .Sales_Head_Ctr_Code = DR1("Ctr_Code") & ""
                ' Marks the header as coming from an offline sync.
                .Sales_Head_Offline_Sync = True
                Insert_Sales_Head = .Insert_Sales_Header(Con)
            Next
        End With
    End Function
    ''' <summary>
    ''' Inserts one agent commission row per offline agent row and returns the first failure message
    ''' at once. With no agent rows the result stays Nothing, which the caller's &lt;&gt; treats as
    ''' empty.
    ''' </summary>
    Private Function Insert_Sales_Head_Agent(ByVal Agent_Out_Tran As Cls_Out_Agent, ByVal New_Bill_No As Long, ByVal Prev_Bill_No As Long, _
                                                 ByVal Dt As DataTable) As String
        Dim Sel_Rows() As DataRow
        Sel_Rows = Dt.Select("Bill_No = " & Prev_Bill_No)
        With Agent_Out_Tran
            For Each DR As DataRow In Sel_Rows
                .Agent_Out_Agent_Code = Val(DR("Bill_Agent_Code") & "")
                .Agent_Out_No = New_Bill_No
                .Agent_Out_Agent_Cash_Comm = Val(DR("Bill_Cash_Comm") & "")
                .Agent_Out_Agent_Other_Comm = Val(DR("Bill_Other_Comm") & "")
                .Agent_Out_Amt = Val(DR("Bill_Comm_Amt") & "")
                .Agent_Out_Offline_Sync = True
                Insert_Sales_Head_Agent = .Insert_AgentDetails(Con)
                If Insert_Sales_Head_Agent <> "" Then Return Insert_Sales_Head_Agent
            Next
        End With
    End Function
    ''' <summary>
    ''' Copies each salesman head row of the offline bill under the new bill number and stops at the
    ''' first error.
    ''' </summary>
    Private Function Insert_SalesMan_Head(ByVal Sales_Tran As Cls_Tran_Sales, ByVal New_Bill_No As Long, ByVal Prev_Bill_No As Long, _
                                        ByVal Dt As DataTable) As String
        Dim Dr() As DataRow
        Dr = Dt.Select("SalesMan_Bill_No = " & Prev_Bill_No)
        With Sales_Tran
            For Each DR1 As DataRow In Dr
                .Sales_Head_No = New_Bill_No
                .Sales_Head_SalesMan = Val(DR1("SalesMan_Code") & "")
                Insert_SalesMan_Head = .Insert_SalesMan_Header(Con)
                If Insert_SalesMan_Head <> "" Then Return Insert_SalesMan_Head
            Next
        End With
    End Function
    ''' <summary>
    ''' Same as the salesman head, but also carries the detail serial so each salesman is tied to a
    ''' bill line.
    ''' </summary>
    Private Function Insert_SalesMan_Dtl(ByVal Sales_Tran As Cls_Tran_Sales, ByVal New_Bill_No As Long, ByVal Prev_Bill_No As Long, _
                                        ByVal Dt As DataTable) As String
        Dim Dr() As DataRow
        Dr = Dt.Select("SalesMan_Bill_No = " & Prev_Bill_No)
        With Sales_Tran
            For Each DR1 As DataRow In Dr
                .Sales_Head_No = New_Bill_No
                .Sales_Dtl_Sno = Val(DR1("SalesMan_Bill_Sno") & "")
                .Sales_Head_SalesMan = Val(DR1("SalesMan_Code") & "")
                Insert_SalesMan_Dtl = .Insert_SalesMan_Detail(Con)
                If Insert_SalesMan_Dtl <> "" Then Return Insert_SalesMan_Dtl
            Next
        End With
    End Function
    ''' <summary>
    ''' Updates one batch's stock summary for a single bill line. The quantity is sold plus free, so
    ''' 2 sold and 1 free with PlusMinus -1 moves 3 units down. Negative stock is allowed on this
    ''' path.
    ''' </summary>
    Private Function Update_Batch_Sum(ByVal Batch_Tran As Cls_Tran_Batch, ByVal Prev_Bill_No As Long, ByVal Prev_Slno As Integer, _
                                      ByVal PlusMinus As Integer, ByVal Dt As DataTable, ByVal Dv_Item As DataView) As String
        Dim Dr() As DataRow
        Dim Dec_Stock As Double
        Dr = Dt.Select("Bill_No = " & Prev_Bill_No & " and Bill_Sno = " & Prev_Slno)
        With Batch_Tran
            For Each DR1 As DataRow In Dr
                Dec_Stock = Val(DR1("Bill_Qty") & "") + Val(DR1("Bill_Free_Qty") & "")

                .Batch_Head_Item_Code = Val(DR1("Bill_Item_Code") & "")
                ' DataView.Find on the Item_Code-sorted view returns the item's position, which is
                ' used to read its type.
                .Batch_Head_ItemType = Val(Dv_Item.Item(Dv_Item.Find(Val(.Batch_Head_Item_Code)))("Item_Type") & "")
                .Batch_Head_Code = Val(DR1("Bill_Batch_Code") & "")
                .Batch_Head_Cur_Stock = Dec_Stock
                .Batch_Head_StockPlusMinus = PlusMinus
                .Batch_Head_Allow_Neg_Stock = 1
                Update_Batch_Sum = .Update_Batch_Header(Con, .Batch_Head_Code, False, False, False)
            Next
        End With
    End Function
    ''' <summary>
    ''' Writes one stock movement row for a bill line under the new bill number and reference
    ''' number, using voucher code 3 or 4 as chosen by the caller.
    ''' </summary>
    Private Function Insert_Batch_Dtl(ByVal Batch_Tran As Cls_Tran_Batch, ByVal New_Bill_No As Long, ByVal RefCode As Long, ByVal Prev_Bill_No As Long, _
                                        ByVal Prev_Slno As Integer, ByVal PlusMinus As Integer, ByVal Voucher_Code As Integer, _
                                        ByVal Bill_date As Date, ByVal Dt As DataTable, ByVal Dv_Item As DataView) As String
        Dim Sel_Rows() As DataRow
        Dim Dec_Stock As Double
        Sel_Rows = Dt.Select("Bill_No = " & Prev_Bill_No & " and Bill_Sno = " & Prev_Slno)
        With Batch_Tran
            For Each DR As DataRow In Sel_Rows
                Dec_Stock = Val(DR("Bill_Qty") & "") + Val(DR("Bill_Free_Qty") & "")
                .Batch_Dtl_Tran_Type = Voucher_Code
                .Batch_Dtl_Tran_Dt = Bill_date
                .Batch_Dtl_Tran_No = New_Bill_No
                .Batch_Dtl_Tran_RefNo = RefCode
                .Batch_Dtl_Tran_Sno = Val(DR("Bill_Sno") & "")
                .Batch_Dtl_Item_Code = Val(DR("Bill_Item_Code") & "")
                .Batch_Dtl_ItemType = Val(Dv_Item.Item(Dv_Item.Find(Val(.Batch_Dtl_Item_Code)))("Item_Type") & "")
                .Batch_Dtl_Recd_Qty = Dec_Stock
                .Batch_Dtl_Free_Qty = 0
                .Batch_Dtl_Batch_Code = Val(DR("Bill_Batch_Code") & "")
                ' Zeroed before the call and read back after it. The row then stores whatever the
                ' property holds once Update_Batch_Detail_Process returns.
                .Batch_Dtl_Pur_Taxable_Amt = 0
                .Batch_Dtl_Comp_Code = Val(DR("Bill_Comp") & "")
                .Batch_Dtl_Loca_Code = Val(DR("Bill_Loca") & "")
                .Batch_Dtl_StockPlusMinus = PlusMinus
                Insert_Batch_Dtl = .Update_Batch_Detail_Process(Con)
                ' Writes the purchase taxable amount into the offline row so Insert_Sales_Dtl can
                ' use it in the line's profit.
                DR.BeginEdit()
                DR("Bill_Taxable_PurcAmt") = Val(.Batch_Dtl_Pur_Taxable_Amt)
                DR.EndEdit()
            Next
        End With
    End Function
    ''' <summary>
    ''' Copies one offline detail line into Sales_Tran under the new bill number and inserts it. It
    ''' relies on Bill_Batch_Code and Bill_Taxable_PurcAmt having already been updated in the row by
    ''' the caller and Insert_Batch_Dtl.
    ''' </summary>
    Private Function Insert_Sales_Dtl(ByVal Sales_Tran As Cls_Tran_Sales, ByVal New_Bill_No As Long, ByVal Prev_Bill_No As Long, _
                                        ByVal Prev_Slno As Integer, ByVal Dt As DataTable) As String
        Dim Sel_Rows() As DataRow
        Dim Dec_Stock, Dec_Qty, Net_Profit As Double
        Sel_Rows = Dt.Select("Bill_No = " & Prev_Bill_No & " and Bill_Sno = " & Prev_Slno)
        With Sales_Tran
            For Each DR As DataRow In Sel_Rows
                Dec_Stock = Val(DR("Bill_Qty") & "") + Val(DR("Bill_Free_Qty") & "")
                Dec_Qty = Val(DR("Bill_Qty") & "")
                ' The line's batch code is stored as its summary id.
                .Sales_Dtl_Tran_SumId = Val(DR("Bill_Batch_Code") & "")
                .Sales_Dtl_No = New_Bill_No
                .Sales_Dtl_Sno = Val(DR("Bill_Sno") & "")
                If Val(DR("Bill_split_bno_pk") & "") <> 0 Then
                    .Sales_Dtl_split_bno_pk = New_Bill_No + (Val(DR("Bill_split_bno_pk") & "") - Prev_Bill_No)
                Else
                    .Sales_Dtl_split_bno_pk = Val(DR("Bill_split_bno_pk") & "")
                End If
                .Sales_Dtl_Item_Code = Val(DR("Bill_Item_Code") & "")
                .Sales_Dtl_Qty = Val(DR("Bill_Qty") & "")
                .Sales_Dtl_Void_Qty = Val(DR("Bill_Void_Qty") & "")
                .Sales_Dtl_Free_Qty = Val(DR("Bill_Free_Qty") & "")
                .Sales_Dtl_Selling = Val(DR("Bill_Selling") & "")
                .Sales_Dtl_Taxable_Selling = Val(DR("Bill_Taxable_Selling") & "")
                .Sales_Dtl_Taxable_PurcAmt = Val(DR("Bill_Taxable_PurcAmt") & "")
                .Sales_Dtl_Mast_Selling = Val(DR("Bill_Mast_Selling") & "")
                .Sales_Dtl_Mrp = Val(DR("Bill_MRP") & "")
                .Sales_Dtl_Cust_Offer = Trim(DR("Bill_Cust_Offer") & "")
                ' Profit is net amount minus VAT, cess amount, cess rate, other cess and purchase
                ' taxable amount. For example, 118 − 18 − 0 − 0 − 0 − 80 = 20.
                .Sales_Dtl_Profit_Amt = Val(DR("Bill_Net_Amt") & "") - Val(DR("Bill_Vat_Amt") & "") - Val(DR("Bill_Cess_Amt") & "") - Val(DR("Bill_Cess_Rate") & "") - Val(DR("Bill_OthCess_Amt") & "") - Val(DR("Bill_Taxable_PurcAmt") & "")
                .Sales_Dtl_Formula_Id = Val(DR("Bill_Formula_Id") & "")
                .Sales_Dtl_BasicAmt = Val(DR("Bill_Basic_Amt") & "")
                .Sales_Dtl_Item_Disc_Perc = Val(DR("Bill_Item_Disc_Perc") & "")
                .Sales_Dtl_Item_Disc_Amt = Val(DR("Bill_Item_Disc_Amt") & "")
                .Sales_Dtl_Item_Disc2_Perc = Val(DR("Bill_Item_Disc2_Perc") & "")
                .Sales_Dtl_Item_Disc2_Amt = Val(DR("Bill_Item_Disc2_Amt") & "")
                .Sales_Dtl_Vat_Perc = Val(DR("Bill_Vat_Perc") & "")
                .Sales_Dtl_Vat_Amt = Val(DR("Bill_Vat_Amt") & "")
                .Sales_Dtl_Levy_Amt = Val(DR("Bill_Levy_Amt") & "")
                .Sales_Dtl_Cess_Perc = Val(DR("Bill_Cess_Perc") & "")
                .Sales_Dtl_Cess_Rate = Val(DR("Bill_Cess_Rate") & "")
                .Sales_Dtl_Cess_Amt = Val(DR("Bill_Cess_Amt") & "")
                .Sales_Dtl_OthCess_Perc = Val(DR("Bill_OthCess_Perc") & "")
                .Sales_Dtl_OthCess_Amt = Val(DR("Bill_OthCess_Amt") & "")
                .Sales_Dtl_Cash_Disc1_Amt = Val(DR("Bill_Cash_Disc1_Amt") & "")
                .Sales_Dtl_Cash_Disc2_Amt = Val(DR("Bill_Cash_Disc2_Amt") & "")
                .Sales_Dtl_Exchange_Disc_Amt = Val(DR("Bill_Exchange_amt") & "")
                ' Item name is trimmed and cut to at most 20 characters.
                .Sales_Dtl_Item_Name = Mid(Trim(DR("Bill_Item_Name") & ""), 1, 20)
                .Sales_Dtl_Net_Amt = Val(DR("Bill_Net_Amt") & "")
                .Sales_Dtl_Comp_Code = Val(DR("Bill_Comp") & "")
                .Sales_Dtl_Loca_Code = Val(DR("Bill_Loca") & "")
                .Sales_Dtl_Offer_Code = Val(DR("Bill_Offer_Code") & "")
                .Sales_Dtl_PriceLevel_Code = Val(DR("Bill_Pl_Code") & "")
                .Sales_Dtl_Conv_Code = Val(DR("Bill_Conv_Code") & "")
                .Sales_Dtl_Conv_Qty = Val(DR("Bill_Conv_Qty") & "")
                .Sales_Dtl_Price_DiffAmt = Val(DR("Bill_Price_DiffAmt") & "")
                Insert_Sales_Dtl = .Insert_Sales_Detail(Con)
            Next
        End With
    End Function
    ''' <summary>
    ''' Sets the bill number and asks Sales_Tran to update that bill's head profit. Called once per
    ''' bill after all lines are in.
    ''' </summary>
    Private Function Update_Sales_Head_Profit(ByVal Sales_Tran As Cls_Tran_Sales, ByVal Code As Long) As String
        With Sales_Tran
            .Sales_Head_No = Code
            Update_Sales_Head_Profit = .Update_Sales_Head_Profit(Con)
        End With
    End Function
    ''' <summary>
    ''' Writes a customer outstanding entry for the head row of the offline bill. The amount and
    ''' reference amount are the credit tender amount times PlusMinus, so 500 with PlusMinus 1 gives
    ''' 500.
    ''' </summary>
    Private Function Insert_Cust_Outstanding(ByVal Cust_Out_Tran As Cls_Out_Customer, ByVal New_Bill_No As Long, ByVal Prev_Bill_No As Long, ByVal AutoCode As Long, ByVal RefCode As Long, _
                                             ByVal Voucher_Code As Integer, ByVal PaymTypeCredit As Double, ByVal PlusMinus As Integer, ByVal Dt As DataTable) As String
        Dim Sel_Rows() As DataRow
        Sel_Rows = Dt.Select("Bill_No = " & Prev_Bill_No)
        With Cust_Out_Tran
            For Each DR As DataRow In Sel_Rows
                .Cust_Out_Cust_Code = DR("Bill_Cust_Code")
                .Cust_Out_Tran_Type = Voucher_Code
                .Cust_Out_Date = DR("Bill_Date")
                .Cust_Out_No = New_Bill_No
                .Cust_Out_Seq_No = AutoCode
                .Cust_Out_Amt = Val(PaymTypeCredit) * PlusMinus
                .Cust_Out_RefDt = DR("Bill_Date")
                .Cust_Out_RefNo = RefCode
                .Cust_Out_RefAmt = Val(PaymTypeCredit) * PlusMinus
                .Cust_Out_Paym_Type = 0
                .Cust_Out_Paym_RefNo = ""
                .Cust_Out_Paym_RefDt = DR("Bill_Date")
                ' The payment reference name is built from the counter code, for example "Ctr : "
                ' followed by that code.
                .Cust_Out_Paym_RefName = "Ctr : " & DR("Ctr_Code")
                .Cust_Out_BookType = DR("Bill_Book_Type")
                .Cust_Out_Comp_Code = DR("Bill_Comp")
                .Cust_Out_Loca_Code = DR("Bill_Loca")
                .Cust_Out_User_ID = DR("User_Id")
                .Cust_Out_Ctr_Code = DR("Ctr_Code")
                Insert_Cust_Outstanding = .Insert_Outstanding(Con)
            Next
        End With
    End Function
    ''' <summary>
    ''' Parallel to Insert_Cust_Outstanding, but for the due tender through Cls_Due_Customer and its
    ''' own sequence number.
    ''' </summary>
    Private Function Insert_Due_Outstanding(ByVal Due_Out_Tran As Cls_Due_Customer, ByVal New_Bill_No As Long, ByVal Prev_Bill_No As Long, ByVal AutoCode As Long, ByVal RefCode As Long, _
                                            ByVal Voucher_Code As Integer, ByVal PaymTypeDue As Double, ByVal PlusMinus As Integer, ByVal Dt As DataTable) As String
        Dim Sel_Rows() As DataRow
        Sel_Rows = Dt.Select("Bill_No = " & Prev_Bill_No)
        With Due_Out_Tran
            For Each DR As DataRow In Sel_Rows
                .Cust_Out_Cust_Code = DR("Bill_Cust_Code")
                .Cust_Out_Tran_Type = Voucher_Code
                .Cust_Out_Date = DR("Bill_Date")
                .Cust_Out_No = New_Bill_No
                .Cust_Out_Seq_No = AutoCode
                .Cust_Out_Amt = Val(PaymTypeDue) * PlusMinus
                .Cust_Out_RefDt = DR("Bill_Date")
                .Cust_Out_RefNo = RefCode
                .Cust_Out_RefAmt = Val(PaymTypeDue) * PlusMinus
                .Cust_Out_Paym_Type = 0
                .Cust_Out_Paym_RefNo = ""
                .Cust_Out_Paym_RefDt = DR("Bill_Date")
                .Cust_Out_Paym_RefName = "Ctr : " & DR("Ctr_Code")
                .Cust_Out_BookType = DR("Bill_Book_Type")
                .Cust_Out_Comp_Code = DR("Bill_Comp")
                .Cust_Out_Loca_Code = DR("Bill_Loca")
                .Cust_Out_User_ID = DR("User_Id")
                .Cust_Out_Ctr_Code = DR("Ctr_Code")
                Insert_Due_Outstanding = .Insert_Due_Outstanding(Con)
            Next
        End With

    End Function
    ''' <summary>
    ''' This stops at the first failed agent row and returns its message.
    ''' Book type, company and location come from the head row.
    ''' </summary>
    Private Function Insert_Agent_Outstanding(ByVal Agent_Out_Tran As Cls_Out_Agent, ByVal New_Bill_No As Long, ByVal Prev_Bill_No As Long, ByVal AutoCode As Long, ByVal RefCode As Long, _
                                              ByVal Voucher_Code As Integer, ByVal PlusMinus As Integer, ByVal Dt As DataTable, ByVal Dt_Sal_Head As DataTable, ByVal RowIndex_Sal_Head As Integer) As String
        ' Starts empty so a bill with no agent rows reports success.
        Insert_Agent_Outstanding = ""
        Dim Dr() As DataRow
        Dr = Dt.Select("Bill_No = " & Prev_Bill_No)
        For Each ROw As DataRow In Dr
            With Agent_Out_Tran
                .Agent_Out_Agent_Code = Val(ROw("Bill_Agent_Code") & "")
                .Agent_Out_Tran_Type = Voucher_Code
                ' Date, counter, book type, company, location and user are read from the head row
                ' by position RowIndex_Sal_Head, not looked up by bill number.
                .Agent_Out_Date = Dt_Sal_Head.Rows(RowIndex_Sal_Head)("Bill_Date")
                .Agent_Out_No = New_Bill_No
                .Agent_Out_Seq_No = AutoCode
                ' Commission amount times PlusMinus. For example, a commission of 25 with
                ' PlusMinus 1 records 25.
                .Agent_Out_Amt = Val(Val(ROw("Bill_Comm_Amt") & "")) * PlusMinus
                .Agent_Out_RefDt = Dt_Sal_Head.Rows(RowIndex_Sal_Head)("Bill_Date")
                .Agent_Out_RefNo = RefCode
                .Agent_Out_RefAmt = Val(Val(ROw("Bill_Comm_Amt") & "")) * PlusMinus
                .Agent_Out_Paym_Type = 0
                .Agent_Out_Paym_RefNo = ""
                .Agent_Out_Paym_RefDt = Dt_Sal_Head.Rows(RowIndex_Sal_Head)("Bill_Date")
                .Agent_Out_Paym_RefName = "Ctr : " & Dt_Sal_Head.Rows(RowIndex_Sal_Head)("Ctr_Code")
                .Agent_Out_BookType = Dt_Sal_Head.Rows(RowIndex_Sal_Head)("Bill_Book_Type")
                .Agent_Out_Comp_Code = Dt_Sal_Head.Rows(RowIndex_Sal_Head)("Bill_Comp")
                .Agent_Out_Loca_Code = Dt_Sal_Head.Rows(RowIndex_Sal_Head)("Bill_Loca")
                .Agent_Out_User_ID = Dt_Sal_Head.Rows(RowIndex_Sal_Head)("User_Id")
                .Agent_Out_Ctr_Code = Dt_Sal_Head.Rows(RowIndex_Sal_Head)("Ctr_Code")
                Insert_Agent_Outstanding = .Insert_AgentOutstanding(Con)
                If Insert_Agent_Outstanding <> "" Then Return Insert_Agent_Outstanding
            End With
        Next
    End Function
    ''' <summary>
    ''' Builds and runs one INSERT per offline delivery head row. The column list comes from
    ''' Get_SqlDeliveryHeadTrans, so the values must stay in that order. Text fields have single
    ''' quotes doubled, and any error is returned as its message.
    ''' </summary>
    Private Function Create_Delivery_Head(ByVal Prev_Bill_No As Long, ByVal New_Bill_No As Long, ByVal Dt As DataTable) As String
        Try
            Dim Sel_Rows() As DataRow
            Sel_Rows = Dt.Select("Deliv_Bill_No = " & Prev_Bill_No)
            For Each DR As DataRow In Sel_Rows
                Sql = Get_SqlDeliveryHeadTrans()
                Sql = Sql & " values "
                ' The new bill number replaces the offline one, so the delivery links to the live
                ' bill.
                Sql = Sql & "(" & Val(New_Bill_No)
                Sql = Sql & "," & Val(DR("Deliv_By"))
                Sql = Sql & ",'" & DR("Deliv_Date") & "'"
                Sql = Sql & ",'" & Replace(DR("Deliv_Return") & "", "'", "''") & "'"
                Sql = Sql & ",'" & Replace(DR("Deliv_Remarks") & "", "'", "''") & "'"
                Sql = Sql & "," & Val(DR("Deliv_Status"))
                Sql = Sql & "," & Val(DR("Deliv_Slip_No"))
                Sql = Sql & ",'" & Replace(DR("Ctr_Code") & "", "'", "''") & "'"
                Sql = Sql & ",'" & Replace(DR("User_Id") & "", "'", "''") & "'"
                ' The server's current time is used as the row's timestamp, not the offline time.
                Sql = Sql & ", getdate()"
                Sql = Sql & ")"
                Con.Execute(Sql)
            Next
            Create_Delivery_Head = String.Empty
        Catch Ex As Exception
            Create_Delivery_Head = Ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Builds and runs one INSERT per delivery line matching both the offline bill number and the
    ''' serial, with the column order taken from Get_SqlDeliveryDtlTrans. Errors are returned as
    ''' messages.
    ''' </summary>
    Private Function Create_Delivery_Dtl(ByVal Prev_Bill_No As Long, ByVal New_Bill_No As Long, ByVal Prev_Slno As Integer, ByVal Dt As DataTable) As String
        Try
            Dim Sel_Rows() As DataRow
            Sel_Rows = Dt.Select("Deliv_Bill_No = " & Prev_Bill_No & " and Deliv_Bill_Sno = " & Prev_Slno)
            For Each DR As DataRow In Sel_Rows
                Sql = Get_SqlDeliveryDtlTrans()
                Sql = Sql & " values "
                Sql = Sql & "(" & Val(New_Bill_No)
                ' Split key, serial, item and quantity are passed through Val, so a null or empty
                ' field is written as 0.
                Sql = Sql & "," & Val(DR("Deliv_Split_Bno_Pk"))
                Sql = Sql & "," & Val(DR("Deliv_Bill_Sno"))
                Sql = Sql & "," & Val(DR("Deliv_Item_Code"))
                Sql = Sql & "," & Val(DR("Deliv_Qty"))
                Sql = Sql & ", getdate()"
                Sql = Sql & ")"
                Con.Execute(Sql)
            Next
            Create_Delivery_Dtl = String.Empty
        Catch Ex As Exception
            Create_Delivery_Dtl = Ex.Message
        End Try
    End Function
End Module
