' Builds the DataViews that a sales bill printout reads and works out how many copies of the bill
' to print. Each loader writes a query into the shared SqlQuery field, either for one bill
' (Prop_Print_RefNo) or for every bill of a split group (Prop_Print_SplitNo nonzero). It has Con
' fill a named table in Con_DataSet and returns a view over that table, or, when ChkOffline() is
' True, a filtered view over the matching Off_ table already held in Con_DataSet. For split
' groups, header and payment rows are merged into summary tables through Ds_GroupBy. Some loaders
' read earlier results, so call order matters: payments read Sales_Print_Head, coupon
' denominations read Dv_Head, and the tax summary and batch loaders read Dv_Dtl.
Imports System.Data.OleDb
Partial Public Class Cls_Print

    ''' <summary>
    ''' Returns the total number of prints, which is the original plus the largest
    ''' Print_Duplicate_Copy value among the tenders looked up in Dv_Tender. For example, tenders
    ''' set to 1 and 2 give 2 duplicates and a return of 3. If any tender that raises the maximum
    ''' has Confirm_Duplicate_Copy above 0, the user may override the duplicate count. As a side
    ''' effect it can set Prop_Open_CashDraw.
    ''' </summary>
    Public Function GetNoofBillCopiestoPrint(ByVal PrintCopy_Dv As DataView) As Integer
        Dim Tot_DuplicateCopy As Integer
        Dim Is_Ask_DuplicateCopy As Boolean = False
        Dim Drow_pos As Integer

        With PrintCopy_Dv
            For Cnt As Integer = 0 To .Count - 1
                ' Looks up the tender row by payment tender code through Dv_Tender.Find, which
                ' searches on the view's sort key, so Dv_Tender must already be sorted on the
                ' tender code.
                Drow_pos = Dv_Tender.Find(Dv_Paym(Cnt)("Bill_Paym_TenderCode").ToString)
                ' Appending "" turns a DBNull into an empty string, which Val reads as 0, so
                ' tenders with no setting never raise the count.
                If Tot_DuplicateCopy < Val(Dv_Tender.Item(Drow_pos).Item("Print_Duplicate_Copy") & "") Then
                    Tot_DuplicateCopy = Val(Dv_Tender.Item(Drow_pos).Item("Print_Duplicate_Copy") & "")
                    If Val(Dv_Tender.Item(Drow_pos).Item("Confirm_Duplicate_Copy") & "") > 0 Then
                        Is_Ask_DuplicateCopy = True
                    End If
                End If

                ' Sets the drawer flag only while it is still empty, so the first tender with
                ' Pop_Cash_Drawer = 1 marks it "open" and later tenders leave it unchanged.
                If Prop_Open_CashDraw = "" And Val(Dv_Tender.Item(Drow_pos).Item("Pop_Cash_Drawer") & "") = 1 Then
                    Prop_Open_CashDraw = "open"
                End If
            Next
        End With


        If Is_Ask_DuplicateCopy = True Then
            ' The default shown in the prompt is the computed maximum. A cancelled or non-numeric
            ' entry gives Val = 0, and the method then returns 1, meaning the original only.
            Tot_DuplicateCopy = Val(InputBox("Enter no of duplicate copies to print", "Duplicate Print", Tot_DuplicateCopy))
        End If

        ' Adds the original copy, so the result is never below 1 unless a negative number is
        ' entered.
        Tot_DuplicateCopy = Tot_DuplicateCopy + 1
        Return Tot_DuplicateCopy
    End Function

    ''' <summary>
    ''' Returns the payment rows for the bill. For a split group these are merged into one row per
    ''' tender type, with amounts and service amounts summed.
    ''' </summary>
    Private Function Get_Sales_Print_paym_Dv() As DataView
        Dim Bill_Dv As DataView
        Dim Bill_No As String
        Dim Ret_Dv As DataView

        ' For split groups, builds an OR filter over every bill number in the group, taken from
        ' the header rows, so the payment query and the offline filter share the same condition.
        If Prop_Print_SplitNo <> 0 Then
            If ChkOffline() = True Then
                If Prop_Print_SplitNo <> 0 Then
                    Bill_Dv = New DataView(Con_DataSet.Tables("Off_Tran_Sales_Head"), "Bill_split_bno_pk = " & Val(Prop_Print_SplitNo), "", DataViewRowState.CurrentRows)
                Else
                    Bill_Dv = New DataView(Con_DataSet.Tables("Off_Tran_Sales_Head"), "Bill_No = " & Val(Prop_Print_RefNo), "", DataViewRowState.CurrentRows)
                End If
            Else
                ' The online branch reads Sales_Print_Head, so Get_Sales_Print_Head_Dv must have
                ' filled that table for the same group before this runs.
                Bill_Dv = New DataView(Con_DataSet.Tables("Sales_Print_Head"), "", "", DataViewRowState.CurrentRows)
            End If

            For Cnt As Integer = 0 To Bill_Dv.Count - 1
                If Bill_No <> "" Then
                    Bill_No = Bill_No & " or "
                End If
                Bill_No = Bill_No & "Bill_Paym_Tran_No = " & Val(Bill_Dv.Item(Cnt)("Bill_No") & "")
            Next

            ' The parentheses matter because " and Bill_Paym_Tran_Type = 15" is appended later.
            ' Bills 101 and 102 give "(Bill_Paym_Tran_No = 101 or Bill_Paym_Tran_No = 102)".
            ' Without the parentheses, AND would bind only to the last bill number.
            Bill_No = "(" & Bill_No & ")"
        End If

        SqlQuery = "select * from Tran_Paym_Dtl with (nolock)"
        If Prop_Print_SplitNo <> 0 Then
            ' Type 15 is the transaction type that every sales query in this file filters on.
            SqlQuery = SqlQuery & " where " & Bill_No & " and Bill_Paym_Tran_Type = 15"
        Else
            SqlQuery = SqlQuery & " where Bill_Paym_Tran_No = " & Val(Prop_Print_RefNo) & " and Bill_Paym_Tran_Type = 15"
        End If
        Con.Remove_DataTable("Sales_Print_Paym", False)
        Con.Fill_DataSet(SqlQuery, "Sales_Print_Paym", False)

        If ChkOffline() = True Then
            If Prop_Print_SplitNo <> 0 Then
                Ret_Dv = New DataView(Con_DataSet.Tables("Off_Tran_Paym_Dtl"), Bill_No & " and Bill_Paym_Tran_Type = 15", "Bill_Paym_TenderType", DataViewRowState.CurrentRows)
            Else
                Ret_Dv = New DataView(Con_DataSet.Tables("Off_Tran_Paym_Dtl"), "Bill_Paym_Tran_No = " & Val(Prop_Print_RefNo) & " and Bill_Paym_Tran_Type = 15", "Bill_Paym_TenderType", DataViewRowState.CurrentRows)
            End If
        Else
            ' Sorting by tender type keeps the payment lines of each tender together on the
            ' printout.
            Ret_Dv = New DataView(Con_DataSet.Tables("Sales_Print_Paym"), "", "Bill_Paym_TenderType", DataViewRowState.CurrentRows)
        End If
        If Prop_Print_SplitNo <> 0 Then
            Field_List = ""
            Field_List = "Bill_Paym_No, Bill_Paym_Tran_Type, Bill_Paym_Tran_No"
            Field_List = Field_List & ", Bill_Paym_TenderType, Bill_Paym_TenderCode, sum(Bill_Paym_Amount) Bill_Paym_Amount"
            Field_List = Field_List & ", Bill_Paym_Tender, Bill_Paym_Balance, Bill_Paym_Ledger, Bill_Paym_SrvPerc"
            Field_List = Field_List & ", sum(Bill_Paym_SrvAmt) Bill_Paym_SrvAmt, Bill_Paym_Ref_Name, Bill_Paym_Ref_Date"
            Field_List = Field_List & ", Bill_Paym_Ref_Number, User_Id, Ctr_Code, Ts, Bill_Paym_Sess_Code"
            Con.Remove_DataTable("Sales_Print_Paym_Summary", True)
            ' Following the DataSetHelper pattern, the arguments are destination table, source
            ' table, field list, row filter and grouping field. Each tender type becomes one row,
            ' non-aggregated columns take a value from that group, and Bill_Paym_Amount and
            ' Bill_Paym_SrvAmt are summed.
            Ds_GroupBy.SelectGroupByInto("Sales_Print_Paym_Summary", Ret_Dv.ToTable, Field_List, "", "Bill_Paym_TenderType", False)
            Ret_Dv = New DataView(Con_DataSet.Tables("Sales_Print_Paym_Summary"), "", "", DataViewRowState.CurrentRows)
        End If
        Return Ret_Dv
    End Function

    ''' <summary>
    ''' Returns coupon denomination rows sorted by coupon rate. A split group is selected as the
    ''' range between its lowest and highest bill numbers rather than by bill list.
    ''' </summary>
    Private Function Get_Sales_Print_coupon_Denom_Dv() As DataView
        Dim Retu_Dv As DataView

        SqlQuery = "select * from Tran_Coupon_Denom_Dtl with (nolock)"
        If Prop_Print_SplitNo <> 0 Then
            ' Reads Min_Bill_No and Max_Bill_No from the first row of Dv_Head. Only the
            ' split-group summary built in Get_Sales_Print_Head_Dv has these columns, so Dv_Head
            ' must hold that summary before this call.
            SqlQuery = SqlQuery & " where Denom_Tran_No >= " & Val(Dv_Head.Item(0)("Min_Bill_No") & "") & " and Denom_Tran_No <= " & Val(Dv_Head.Item(0)("Max_Bill_No") & "") & " and Denom_Tran_Type = 15"
        Else
            SqlQuery = SqlQuery & " where Denom_Tran_No = " & Val(Prop_Print_RefNo) & " and Denom_Tran_Type = 15"
        End If
        Con.Remove_DataTable("Sales_Print_CouponDenom", False)
        Con.Fill_DataSet(SqlQuery, "Sales_Print_CouponDenom", False)

        If ChkOffline() = True Then
            If Prop_Print_SplitNo <> 0 Then
                Retu_Dv = New DataView(Con_DataSet.Tables("Off_Tran_Coupon_Denom_Dtl"), "Denom_Tran_No >= " & Val(Dv_Head.Item(0)("Min_Bill_No") & "") & " and Denom_Tran_No <= " & Val(Dv_Head.Item(0)("Max_Bill_No") & "") & " and Denom_Tran_Type = 15", "Denom_Coupon_Rate", DataViewRowState.CurrentRows)
            Else
                Retu_Dv = New DataView(Con_DataSet.Tables("Off_Tran_Coupon_Denom_Dtl"), "Denom_Tran_No = " & Val(Prop_Print_RefNo) & " and Denom_Tran_Type = 15", "Denom_Coupon_Rate", DataViewRowState.CurrentRows)
            End If
        Else
            Retu_Dv = New DataView(Con_DataSet.Tables("Sales_Print_CouponDenom"), "", "Denom_Coupon_Rate", DataViewRowState.CurrentRows)
        End If
        Return Retu_Dv
    End Function

    ''' <summary>
    ''' Returns the bill header. For a split group, all bills sharing Bill_split_bno_pk collapse
    ''' into one summary row with the totals summed.
    ''' </summary>
    Private Function Get_Sales_Print_Head_Dv() As DataView
        Dim Retu_Dv As DataView

        SqlQuery = "Select * from tran_sales_head with (nolock)"
        If Prop_Print_SplitNo <> 0 Then
            SqlQuery = SqlQuery & " where Bill_split_bno_pk = " & Val(Prop_Print_SplitNo)
        Else
            SqlQuery = SqlQuery & " where Bill_No = " & Val(Prop_Print_RefNo)
        End If
        Con.Remove_DataTable("Sales_Print_Head", False)
        Con.Fill_DataSet(SqlQuery, "Sales_Print_Head", False)

        If ChkOffline() = True Then
            If Prop_Print_SplitNo <> 0 Then
                Retu_Dv = New DataView(Con_DataSet.Tables("Off_Tran_Sales_Head"), "Bill_split_bno_pk = " & Val(Prop_Print_SplitNo), "", DataViewRowState.CurrentRows)
            Else
                Retu_Dv = New DataView(Con_DataSet.Tables("Off_Tran_Sales_Head"), "Bill_No = " & Val(Prop_Print_RefNo), "", DataViewRowState.CurrentRows)
            End If
        Else
            Retu_Dv = New DataView(Con_DataSet.Tables("Sales_Print_Head"), "", "", DataViewRowState.CurrentRows)
        End If
        If Prop_Print_SplitNo <> 0 Then
            Field_List = ""
            ' First(Bill_No) provides one representative number for the group. Min_Bill_No and
            ' Max_Bill_No keep the range that the coupon loader needs.
            Field_List = "First(Bill_No) Bill_No, First(Bill_Ref_No) Bill_Ref_No, Bill_Prefix, Bill_Book_Type, Bill_Date, Bill_Cust_Code"
            Field_List = Field_List & ", min(Bill_No) Min_Bill_No, max(Bill_No) Max_Bill_No"
            Field_List = Field_List & ", sum(Bill_Net_Amt) Bill_Net_Amt, Sum(Bill_Basic_Amt) Bill_Basic_Amt"
            Field_List = Field_List & ", sum(Bill_Item_Disc_Amt) Bill_Item_Disc_Amt, sum(Bill_Item_Disc2_Amt) Bill_Item_Disc2_Amt, sum(Bill_Vat_Amt) Bill_Vat_Amt, sum(Bill_OthCess_Amt) Bill_OthCess_Amt"
            Field_List = Field_List & ", Sum(Bill_Cess_Amt) Bill_Cess_Amt, sum(Bill_AddlCess_Amt) Bill_AddlCess_Amt"
            Field_List = Field_List & ", Bill_Cash_Disc1_Perc, sum(Bill_Cash_Disc1_Amt) Bill_Cash_Disc1_Amt"
            Field_List = Field_List & ", Bill_Cash_Disc2_Perc, sum(Bill_Cash_Disc2_Amt) Bill_Cash_Disc2_Amt"
            Field_List = Field_List & ", Sum(Bill_Round_Off_Amt) Bill_Round_Off_Amt, Sum(Bill_Redeem_Dis_amt) Bill_Redeem_Dis_amt"
            Field_List = Field_List & ", Sum(Bill_Exchange_amt) Bill_Exchange_amt, Sum(Bill_Profit_Amt) Bill_Profit_Amt"
            Field_List = Field_List & ", Sum(Bill_Total_Qty) Bill_Total_Qty, Bill_split_bno_pk, Bill_Offline_Status"
            Field_List = Field_List & ", Bill_Time, Bill_Status, Bill_Paym_Type, Bill_Paym_Cash_Tender, Bill_Paym_Cash_Return"
            Field_List = Field_List & ", User_Id, Ctr_Code, Ts, sum(Bill_Paym_SrvChrg_Amt) Bill_Paym_SrvChrg_Amt"
            Field_List = Field_List & ", sum(Bill_TCS_Amt) Bill_TCS_Amt"
            Field_List = Field_List & ", sum(Bill_Packing_Amt) Bill_Packing_Amt"
            Field_List = Field_List & ", sum(Bill_Freight_Amt) Bill_Freight_Amt"
            Field_List = Field_List & ", sum(Bill_Price_DiffAmt) Bill_Price_DiffAmt"
            Field_List = Field_List & ", Bill_Comp, Bill_Loca, Bill_Invoice_Type, Bill_Type"
            Con.Remove_DataTable("Sales_Print_Head_Summary", True)
            ' The grouping field is Bill_split_bno_pk, and the view is already filtered to one
            ' split number, so the summary table should hold one row.
            Ds_GroupBy.SelectGroupByInto("Sales_Print_Head_Summary", Retu_Dv.ToTable, Field_List, "", "Bill_split_bno_pk", False)
            Retu_Dv = New DataView(Con_DataSet.Tables("Sales_Print_Head_Summary"), "", "", DataViewRowState.CurrentRows)
        End If
        Return Retu_Dv
    End Function

    ''' <summary>
    ''' Returns the bill's detail lines. Their sort order comes from configuration and the print job
    ''' id, checked in sequence so that each later rule overrides the earlier ones.
    ''' </summary>
    Private Function Get_Sales_Print_Dtl_Dv() As DataView
        Dim Retu_Dv As DataView
        Dim Order_By_Str As String = "Bill_Item_Name"

        ' The sort config maps values this way: 2 sorts by selling price, 0 by serial number, and
        ' any other value by item name.
        If Val(Config_Var_Print_Sort_Item_Name_Value) = 2 Then
            Order_By_Str = "Bill_Selling"
        End If

        If Val(Config_Var_Print_Sort_Item_Name_Value) = 0 Then
            Order_By_Str = "Bill_Sno"
        End If

        ' With tax grouping on, the VAT rate becomes the first sort key. For example, sort config
        ' 0 gives "Bill_Vat_Perc,Bill_Sno", so lines print grouped by rate and in entry order
        ' within each rate.
        If Val(Config_Var_Print_GroupTax_Value) = 1 Then
            If Order_By_Str <> "" Then
                Order_By_Str = "," & Order_By_Str
            End If
            Order_By_Str = "Bill_Vat_Perc" & Order_By_Str
        End If

        ' Job 27 replaces the whole order with salesman then serial number, discarding the
        ' config-based order.
        If Prop_Print_Job_Id = 27 Then
            Order_By_Str = "SalesMan_id, Bill_SNo"
        End If

        ' Jobs 35 and 36 sort by Min_sno, the first serial number at which each item appears, so
        ' repeated lines of one item sit together at the item's first position. The offline table
        ' has no Min_sno column, so offline sorts by name and price only.
        If Prop_Print_Job_Id = 35 Or Prop_Print_Job_Id = 36 Then
            If ChkOffline() = True Then
                Order_By_Str = "Bill_Item_Name, Bill_Selling"
            Else
                Order_By_Str = "Min_sno, " & "Bill_Item_Name, Bill_Selling"
            End If
        End If

        SqlQuery = " Select * from tran_sales_dtl with (nolock)"
        If Prop_Print_Job_Id = 35 Or Prop_Print_Job_Id = 36 Then
            If ChkOffline() = False Then
                ' The inner query finds the lowest bill_sno per item code within the same bill or
                ' split group and joins it back on item code. The bill or group filter is applied
                ' once inside and again after the join.
                SqlQuery = " Select Min_sno, * from tran_sales_dtl with (nolock)"
                SqlQuery += " inner join ("
                SqlQuery += " select Bill_Item_Code ic, min(bill_sno) Min_sno from tran_sales_dtl"
                If Prop_Print_SplitNo <> 0 Then
                    SqlQuery = SqlQuery & " where Bill_split_bno_pk = " & Val(Prop_Print_SplitNo)
                Else
                    SqlQuery = SqlQuery & " where Bill_No = " & Val(Prop_Print_RefNo)
                End If
                SqlQuery += " group by Bill_Item_Code"
                SqlQuery += " ) i on ic = Bill_Item_Code"
            End If
        ElseIf Prop_Print_Job_Id = 27 Then
            ' The left outer join keeps lines with no salesman, and isnull gives them '' so they
            ' sort ahead of lines that have a salesman id.
            SqlQuery = " Select isnull(SalesMan_id, '') as SalesMan_id, d.* from tran_sales_dtl d with (nolock)"
            SqlQuery += " left outer join ("
            SqlQuery += "    Select SalesMan_id, SalesMan_Bill_No, SalesMan_Bill_Sno from Tran_SalesMan_Dtl d"
            SqlQuery += "    inner join Mast_Sales_Man m on m.SalesMan_Code = d.SalesMan_Code"
            SqlQuery += " ) S on SalesMan_Bill_No = Bill_No and SalesMan_Bill_Sno = Bill_SNo"
        End If
        ' Appended after any join text, so this WHERE clause applies to the outer query in every
        ' branch.
        If Prop_Print_SplitNo <> 0 Then
            SqlQuery = SqlQuery & " where Bill_split_bno_pk = " & Val(Prop_Print_SplitNo)
        Else
            SqlQuery = SqlQuery & " where Bill_No = " & Val(Prop_Print_RefNo)
        End If
        Con.Remove_DataTable("Sales_Print_Dtl", False)
        Con.Fill_DataSet(SqlQuery, "Sales_Print_Dtl", False)

        If ChkOffline() = True Then
            If Prop_Print_SplitNo <> 0 Then
                Retu_Dv = New DataView(Con_DataSet.Tables("Off_Tran_Sales_Dtl"), "Bill_split_bno_pk = " & Val(Prop_Print_SplitNo), Order_By_Str, DataViewRowState.CurrentRows)
            Else
                Retu_Dv = New DataView(Con_DataSet.Tables("Off_Tran_Sales_Dtl"), "Bill_No = " & Val(Prop_Print_RefNo), Order_By_Str, DataViewRowState.CurrentRows)
            End If
        Else
            Retu_Dv = New DataView(Con_DataSet.Tables("Sales_Print_Dtl"), "", Order_By_Str, DataViewRowState.CurrentRows)
        End If

        Return Retu_Dv
    End Function

    ''' <summary>
    ''' Groups the current detail view Dv_Dtl by VAT rate into a tax summary. Cess rates take the
    ''' minimum per rate and amounts are summed.
    ''' </summary>
    Private Function Get_Sales_Print_TaxSum_Dv(Is_Restaurant As Boolean) As DataView
        Field_List = ""

        Field_List = "Bill_Vat_Perc, min(Bill_Cess_Perc) Bill_Cess_Perc, min(Bill_OthCess_Perc) Bill_OthCess_Perc" + _
            ", sum(Bill_Net_Amt) Bill_Net_Amt, sum(Bill_Packing_Amt) Bill_Packing_Amt, sum(Bill_Freight_Amt) Bill_Freight_Amt" +
            ", sum(Bill_Vat_Amt) Bill_Vat_Amt, sum(bill_sgst_amt) bill_sgst_amt, sum(bill_cgst_amt) bill_cgst_amt, sum(Bill_Cess_Amt) Bill_Cess_Amt" + _
            ", sum(Bill_Cess_Rate) Bill_AddlCess_Amt, sum(Bill_OthCess_amt) Bill_OthCess_amt"

        ' Restaurant bills get no TCS column, so a print layout for them must not expect
        ' Bill_TCS_Amt.
        If Is_Restaurant = True Then
        Else
            Field_List = Field_List & ", sum(Bill_TCS_Amt) Bill_TCS_Amt"
        End If

        Con.Remove_DataTable("Sales_Print_Tax_Summary", True)
        Ds_GroupBy.SelectGroupByInto("Sales_Print_Tax_Summary", Dv_Dtl.ToTable, Field_List, "", "Bill_Vat_Perc", False)
        Dim Dv As DataView = New DataView(Con_DataSet.Tables("Sales_Print_Tax_Summary"), "", "", DataViewRowState.CurrentRows)
        Return Dv
    End Function

    ''' <summary>
    ''' Loads the batch master rows for the batch codes used in Dv_Dtl, sorted by Batch_Code so a
    ''' caller can look them up by code.
    ''' </summary>
    Private Function Get_Sales_Print_Batch_Dv() As DataView
        Dim Retu_Dv As DataView
        Dim Batch_Query As String = String.Empty

        For i As Integer = 0 To Dv_Dtl.Count - 1
            If Batch_Query <> String.Empty Then Batch_Query += " or "
            ' Val of a blank batch code gives 0, so lines without a batch add "Batch_Code = 0" to
            ' the filter.
            Batch_Query += " Batch_Code = " & Val(Dv_Dtl(i)("Bill_Batch_Code") & "")
        Next

        SqlQuery = " Select * from mast_item_batch with (nolock)"
        ' With no detail lines there is no WHERE clause, and the query selects the whole batch
        ' table.
        If Batch_Query <> String.Empty Then SqlQuery += " where (" & Batch_Query & ")"
        Con.Remove_DataTable("Sales_Print_Batch", False)
        Con.Fill_DataSet(SqlQuery, "Sales_Print_Batch", False)

        If ChkOffline() = True Then
            ' Offline returns the whole cached Fill_Item_Batch table, with no filter by the bill's
            ' batch codes.
            Retu_Dv = New DataView(Con_DataSet.Tables("Fill_Item_Batch"), "", "Batch_Code", DataViewRowState.CurrentRows)
        Else
            Retu_Dv = New DataView(Con_DataSet.Tables("Sales_Print_Batch"), "", "Batch_Code", DataViewRowState.CurrentRows)
        End If

        Return Retu_Dv
    End Function

    ''' <summary>
    ''' Returns the serial, IMEI, battery and charger numbers recorded against the bill for the
    ''' given transaction type, sorted by line serial number.
    ''' </summary>
    Private Function Get_Sales_Print_Serial_Dv(TranType As String) As DataView
        SqlQuery = "Select Ser_Tran_No, Ser_Tran_Sno, Ser_Imei_No, Ser_Battery_No, Ser_Charger_No, Ser_Serial_No"
        SqlQuery += " from Tran_serial_Dtl with (nolock)"
        SqlQuery += " inner join Mast_Item_Serial with (nolock) on Ser_No = Ser_Ser_No"
        ' TranType is placed inside a quoted literal, and doubling its single quotes keeps the
        ' value inside that literal.
        SqlQuery += " where Ser_Tran_No = " & Val(Prop_Print_RefNo) & " and Ser_Tran_Type = '" & Replace(TranType, "'", "''") & "'"

        If ChkOffline() = True Then
            ' Offline, the query becomes a constant one-row select. This row of zeros and empty
            ' strings gives the table the same columns, so layouts that bind to them still work.
            SqlQuery = "Select 0 Ser_Tran_No, 0 Ser_Tran_Sno, '' Ser_Imei_No, '' Ser_Battery_No, '' Ser_Charger_No, '' Ser_Serial_No"
        End If

        Con.Remove_DataTable("Sales_Print_Serial", False)
        Con.Fill_DataSet(SqlQuery, "Sales_Print_Serial", False)

        Return New DataView(Con_DataSet.Tables("Sales_Print_Serial"), "", "Ser_Tran_Sno", DataViewRowState.CurrentRows)
    End Function

    Private Function Get_Sales_Print_EInvoice_Dv() As DataView
        SqlQuery = "Select * from Tran_Einvoice_Head with (nolock)"
        ' Only records of type 'INV' for the single bill number are loaded; the split number is
        ' not used here.
        SqlQuery = SqlQuery & " where Einv_Type = 'INV' and Bill_No = " & Val(Prop_Print_RefNo)

        Con.Remove_DataTable("Sales_Print_EInvoice", False)
        Con.Fill_DataSet(SqlQuery, "Sales_Print_EInvoice", False)

        Return New DataView(Con_DataSet.Tables("Sales_Print_EInvoice"), "", "", DataViewRowState.CurrentRows)
    End Function

    Private Function Get_Sales_Print_Vehicle_Dv() As DataView
        SqlQuery = "Select * from Tran_Sales_Head_Vehicle with (nolock)"
        ' The vehicle details are keyed by the single bill number only, also in split mode.
        SqlQuery = SqlQuery & " where Bill_No = " & Val(Prop_Print_RefNo)

        Con.Remove_DataTable("Sales_Print_Vehicle", False)
        Con.Fill_DataSet(SqlQuery, "Sales_Print_Vehicle", False)

        Return New DataView(Con_DataSet.Tables("Sales_Print_Vehicle"), "", "", DataViewRowState.CurrentRows)
    End Function

    ''' <summary>
    ''' Returns the header note for the bill, read from the offline note table when ChkOffline() is
    ''' True.
    ''' </summary>
    Private Function Get_Sales_Print_Note_Dv() As DataView
        Dim Note_Dv As DataView

        SqlQuery = " Select Bill_note from tran_sales_head_Note with (nolock)"
        SqlQuery = SqlQuery & " where Bill_No = " & Val(Prop_Print_RefNo)
        Con.Remove_DataTable("Sales_Print_Note", False)
        Con.Fill_DataSet(SqlQuery, "Sales_Print_Note", False)

        If ChkOffline() = True Then
            Note_Dv = New DataView(Con_DataSet.Tables("Off_Tran_Sales_Head_Note"), "Bill_No = " & Val(Prop_Print_RefNo), "", DataViewRowState.CurrentRows)
        Else
            Note_Dv = New DataView(Con_DataSet.Tables("Sales_Print_Note"), "", "", DataViewRowState.CurrentRows)
        End If

        Return Note_Dv
    End Function

    ''' <summary>
    ''' Returns the per-line notes, sorted by Bill_Sno so each note can be matched to its detail
    ''' line. This loader reaches the tables through Con.Con_DataSet instead of Con_DataSet.
    ''' </summary>
    Private Function Get_Sales_Print_Detail_Note_Dv() As DataView
        Dim Note_Dv As DataView

        SqlQuery = " Select Bill_Sno, Bill_note from tran_sales_dtl_note with (nolock)"
        SqlQuery = SqlQuery & " where Bill_No = " & Val(Prop_Print_RefNo)
        Con.Remove_DataTable("Sales_Print_Dtl_Note", False)
        Con.Fill_DataSet(SqlQuery, "Sales_Print_Dtl_Note", False)

        If ChkOffline() = True Then
            Note_Dv = New DataView(Con.Con_DataSet.Tables("Off_Tran_Sales_Dtl_Note"), "Bill_No = " & Val(Prop_Print_RefNo), "Bill_Sno", DataViewRowState.CurrentRows)
        Else
            Note_Dv = New DataView(Con.Con_DataSet.Tables("Sales_Print_Dtl_Note"), "", "Bill_Sno", DataViewRowState.CurrentRows)
        End If

        Return Note_Dv
    End Function

End Class
