' Builds the SQL text and the matching report column layouts for several purchase reports:
' agent-wise purchase totals, item sales frequency, purchase order summary and line detail, order
' lines with notes, and purchase received against order. The functions come in pairs. A
' Get_..._Query function assembles a select statement into the shared Sql variable and returns it.
' The Set_..._Columns sub registers the same field names on a Bp_Report so grid columns line up
' with the result set. Both halves of a pair branch on the same configuration values, so a change
' to one must be mirrored in the other. Only the purchase-against-order query touches the database
' while being built.
Imports ZendeNo
Partial Module Mod_Webservice_Pur

    ''' <summary>
    ''' Sums every amount column per agent from a prepared temporary table named by TmpSqlTable. The
    ''' statement is written into the shared Sql variable as well as returned, so the caller sees
    ''' the same text either way.
    ''' </summary>
    Function Get_Report_Purchase_BillWise_AgentSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String)
        Sql = "Select Agent_Code,Agent_Id,Agent_Name,"
        Sql = Sql & "  Sum(Purc_Net_Amt) as Purc_Net_Amt"
        Sql = Sql & ", Sum(Purc_Basic_Amt) as Purc_Basic_Amt, Sum(Purc_Item_Disc_Amt) as Purc_Item_Disc_Amt, Sum(Purc_Item_Disc2_Amt) as Purc_Item_Disc2_Amt, Sum(Purc_Cash_Disc1_Amt) as Purc_Cash_Disc1_Amt, Sum(Purc_Cash_Disc2_Amt) as Purc_Cash_Disc2_Amt, Sum(GST) as GST,Sum(SGST) As SGST,Sum(CGST) As CGST,Sum(IGST) As IGST"
        Sql = Sql & ", Sum(Purc_Freight_Amt) as Purc_Freight_Amt, Sum(Purc_Packing_Amt) as Purc_Packing_Amt"
        ' Each manual deduction or addition total is selected only when its configuration caption
        ' is non-empty. Set_Report_Purchase_BillWise_AgentSum_Columns checks the same six values,
        ' so query and grid gain or lose these columns together.
        If Config_Var_FlexInv_Manual_Ded1_Value <> String.Empty Then
            Sql = Sql & ", Sum(Purc_Manual_Disc1_Amt) as Purc_Manual_Disc1_Amt"
        End If
        If Config_Var_FlexInv_Manual_Ded2_Value <> String.Empty Then
            Sql = Sql & ", Sum(Purc_Manual_Disc2_Amt) as Purc_Manual_Disc2_Amt"
        End If
        If Config_Var_FlexInv_Manual_Ded3_Value <> String.Empty Then
            Sql = Sql & ", Sum(Purc_Manual_Disc3_Amt) as Purc_Manual_Disc3_Amt"
        End If
        If Config_Var_FlexInv_Manual_Add1_Value <> String.Empty Then
            Sql = Sql & ", Sum(Purc_Manual_Add1_Amt) as Purc_Manual_Add1_Amt"
        End If
        If Config_Var_FlexInv_Manual_Add2_Value <> String.Empty Then
            Sql = Sql & ", Sum(Purc_Manual_Add2_Amt) as Purc_Manual_Add2_Amt"
        End If
        If Config_Var_FlexInv_Manual_Add3_Value <> String.Empty Then
            Sql = Sql & ", Sum(Purc_Manual_Add3_Amt) as Purc_Manual_Add3_Amt"
        End If
        Sql = Sql & ", Sum(Purc_Round_Off_Amt) as Purc_Round_Off_Amt"
        Sql = Sql & " from " & TmpSqlTable
        ' Agent_code>0 keeps only rows carrying a positive agent code. Rows with zero, a negative
        ' code or NULL fall out of the totals.
        Sql = Sql & " Where Agent_code>0"
        ' A book type of zero or less means no book restriction. For example, 2 appends "And
        ' Purc_Book_Type = 2".
        If Drill_Down_Report_Book_Type > 0 Then
            Sql = Sql & " And Purc_Book_Type = " & Drill_Down_Report_Book_Type
        End If
        ' Grouping on code, id and name gives one row per agent, provided each code has a single
        ' id and name in the table.
        Sql = Sql & " Group by Agent_code,Agent_Id,Agent_Name"
        Return Sql
    End Function

    ''' <summary>
    ''' Registers the grid columns for the agent totals query. The conditional blocks must follow
    ''' the same six configuration checks as the query, otherwise a column would point at a field
    ''' the result set lacks.
    ''' </summary>
    Sub Set_Report_Purchase_BillWise_AgentSum_Columns(ByRef MyRep As Bp_Report, byref Json As String)
        MyRep.Add("Agent_Code", "Agent_Code", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Agent_Id", "Agent Id", 80, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Agent_Name", "Agent Name", 150, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Net_Amt", "Purchase Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Basic_Amt", "Basic Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Item_Disc2_Amt", "Scheme Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Cash_Disc1_Amt", "Cash1 Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Cash_Disc2_Amt", "Cash2 Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Freight_Amt", "Freight Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Packing_Amt", "Packing Amount", 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        ' The configuration value serves as both the switch and the column caption. For example,
        ' if only Ded1 and Add2 are set, two extra totals appear between Packing Amount and Round
        ' Off.
        If Config_Var_FlexInv_Manual_Ded1_Value <> String.Empty Then
            MyRep.Add("Purc_Manual_Disc1_Amt", Config_Var_FlexInv_Manual_Ded1_Value, 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        End If
        If Config_Var_FlexInv_Manual_Ded2_Value <> String.Empty Then
            MyRep.Add("Purc_Manual_Disc2_Amt", Config_Var_FlexInv_Manual_Ded2_Value, 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        End If
        If Config_Var_FlexInv_Manual_Ded3_Value <> String.Empty Then
            MyRep.Add("Purc_Manual_Disc3_Amt", Config_Var_FlexInv_Manual_Ded3_Value, 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        End If
        If Config_Var_FlexInv_Manual_Add1_Value <> String.Empty Then
            MyRep.Add("Purc_Manual_Add1_Amt", Config_Var_FlexInv_Manual_Add1_Value, 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        End If
        If Config_Var_FlexInv_Manual_Add2_Value <> String.Empty Then
            MyRep.Add("Purc_Manual_Add2_Amt", Config_Var_FlexInv_Manual_Add2_Value, 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        End If
        If Config_Var_FlexInv_Manual_Add3_Value <> String.Empty Then
            MyRep.Add("Purc_Manual_Add3_Amt", Config_Var_FlexInv_Manual_Add3_Value, 100, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        End If
        MyRep.Add("Purc_Round_Off_Amt", "Round Off", 80, False, "#,##,##,###.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
        ' Json is both request flag and output. A non-empty value on entry asks for the column
        ' definitions as JSON, which then replace it, while an empty value is left empty.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub

    ''' <summary>
    ''' Returns every row of the prepared frequency table with no filter or ordering. Any
    ''' restriction has to be applied when that table is filled.
    ''' </summary>
    Function Get_Report_Purchase_BillWise_Salesfreq_Query(ByVal TmpSqlTable As String)
        Sql = "Select bill_item_code,Item_Id,Item_Name,Total_Sales_Days,Freq_Days,Days_from_Last_Sales,Last_Sales_Date,Exp_Last_Sales_Date "
        Sql = Sql & " From " & TmpSqlTable
        Return Sql
    End Function

    ''' <summary>
    ''' Field names here must match the columns selected by
    ''' Get_Report_Purchase_BillWise_Salesfreq_Query. The two date columns carry a day/month/year
    ''' display format.
    ''' </summary>
    Sub Set_Report_Purchase_BillWise_SalesFreq_Columns(ByRef MyRep As Bp_Report, byref Json As String)
        MyRep.Add("bill_item_code", "Item Code", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Item_Id", "Item Id", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Item_Name", "Item Name", 350, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Total_Sales_Days", "Total Sales Days", 0, True, "", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Freq_Days", "Frequency Days", 100, False, "", "", "C", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Days_from_Last_Sales", "Days from Last Sales", 100, False, "", "", "C", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Last_Sales_Date", "Last Sales Date", 100, False, "dd/MM/yyyy", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Exp_Last_Sales_Date", "Expected Sales Date", 0, True, "dd/MM/yyyy", "", "L", False, False, "", 0, False, 0, False, "", False)
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub

    ''' <summary>
    ''' Lists purchase order headers in the date range, one row per order, with a pending flag
    ''' computed per order. It reads the live order tables directly rather than TmpSqlTable.
    ''' </summary>
    Function Get_Report_Purchase_BillWise_PurordSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Cfg_Dist_Name_Display_Type As Integer, ByVal Fromdt_Value As Date, ByVal TodtValue As Date, ByVal Sql_Where As String, ByVal Def_Filter As String)
        Sql = "Select "
        Sql = Sql & " PurOrd_No"
        Sql = Sql & ", PurOrd_Ref_No"
        Sql = Sql & ", Dist_id"
        ' A display type of 0 selects the distributor's plain name and any other value the payable
        ' name. The matching column sub uses the same test, so both must receive the same setting.
        If Val(Cfg_Dist_Name_Display_Type) = 0 Then
            Sql = Sql & ",Dist_Name"
        Else
            Sql = Sql & ",Dist_Payable_Name"
        End If
        Sql = Sql & ", PurOrd_Date"
        Sql = Sql & ", PurOrd_net_amt"
        ' The correlated count always returns one row per order. No PO-type tracking row with this
        ' order as source gives 'Pending', and one or more tracking rows give an empty status.
        Sql = Sql & ", (Select case when count(source_tran_no)>0 then '' Else 'Pending' end from "
        Sql = Sql & " Tran_Track_Transaction where Source_tran_no=purord_no and Source_Type='PO') as Status "
        Sql = Sql & ", Head.User_Id"
        Sql = Sql & ", Head.Ctr_code"
        ' WITH (NOLOCK) reads without shared locks, so the report does not wait on open
        ' transactions but can include uncommitted rows.
        Sql = Sql & "  From  Tran_PurcOrd_Head Head With (nolock)"
        Sql = Sql & " Left Outer Join Mast_Distributor With (nolock) on Dist_code=PurOrd_dist_code"
        ' Dates are written as yyyyMMdd literals, a form SQL Server reads the same under any
        ' language or date setting. Both ends of the range are inclusive.
        Sql = Sql & " where Purord_date >='" & Format(Fromdt_Value, "yyyyMMdd") & "' and Purord_date<='" & Format(TodtValue, "yyyyMMdd") & "' "
        ' Def_Filter is written for the purchase tables, so its distributor column name is
        ' rewritten for Mast_Distributor. For example, "Purc_Dist_Code = 12" becomes "Dist_Code =
        ' 12".
        If Def_Filter <> "" Then Sql = Sql & " and " & Def_Filter.ToString.Replace("Purc_Dist_Code", "Dist_Code")
        Return Sql
    End Function

    ''' <summary>
    ''' Column layout for the order summary query. The distributor name column is chosen with the
    ''' same display-type test as the query, so the grid binds to whichever name column was actually
    ''' selected.
    ''' </summary>
    Sub Set_Report_Purchase_BillWise_PurOrdSum_Columns(ByRef MyRep As Bp_Report, byref Json As String, byVal Cfg_Dist_Name_Display_Type As Integer)
        MyRep.Add("PurOrd_No", "Po No", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("PurOrd_Ref_No", "Po No", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Dist_id", "Dist Id", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        If Val(Cfg_Dist_Name_Display_Type) = 0 Then
            MyRep.Add("Dist_Name", "Dist Name", 250, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        Else
            MyRep.Add("Dist_Payable_Name", "Dist Name", 250, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        End If
        MyRep.Add("PurOrd_Date", "Po Date", 80, False, "dd/MM/yyyy", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("PurOrd_net_amt", "PO Amt", 100, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Status", "Po Status", 150, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("User_Id", "User", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Ctr_code", "Counter", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub

    ''' <summary>
    ''' Lists order lines joined to their header, distributor and item for the date range. Each line
    ''' of an order gives its own row.
    ''' </summary>
    Function Get_Report_Purchase_BillWise_PurordDtl_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Cfg_Dist_Name_Display_Type As Integer, ByVal Fromdt_Value As Date, ByVal TodtValue As Date, ByVal Sql_Where As String, ByVal Def_Filter As String)
        Sql = "Select "
        Sql = Sql & " Head.Purord_no"
        Sql = Sql & ", PurOrd_Ref_No"
        Sql = Sql & ", PurOrd_Date"
        Sql = Sql & ", Dist_id"
        If Val(Cfg_Dist_Name_Display_Type) = 0 Then
            Sql = Sql & ",Dist_Name"
        Else
            Sql = Sql & ",Dist_Payable_Name"
        End If
        Sql = Sql & ", Item_Id"
        Sql = Sql & ", Item_Name"
        Sql = Sql & ", PurOrd_Qty"
        Sql = Sql & ", PurOrd_Mrp"
        Sql = Sql & " From Tran_PurcOrd_Dtl Dtl With (nolock)"
        ' The inner join drops detail lines whose header is missing. Every row returned therefore
        ' has a header date to test against the range.
        Sql = Sql & " Inner join Tran_PurcOrd_Head Head With (nolock) on  Head.Purord_no=Dtl.Purord_No"
        Sql = Sql & " Left Outer Join Mast_Distributor With (nolock) on Dist_code=PurOrd_dist_code"
        Sql = Sql & " Left Outer Join Mast_Item With (nolock) On Item_code=dtl.Purord_Item_code"
        ' These joins add no selected columns. They make brand, category and manufacturer columns
        ' available to the drill-down and Def_Filter conditions appended below.
        Sql = Sql & " Left Outer Join Mast_Brand with (nolock) on Item_brand=Brand_code"
        Sql = Sql & " Left Outer Join Mast_Category_Major with (nolock) On Item_cat_Major=Maj_code"
        Sql = Sql & " Left Outer Join Mast_Category_Minor with (nolock) on Item_cat_Minor=Min_code"
        Sql = Sql & " Left Outer Join Mast_Category_Inter with (nolock) on Item_cat_Inter=Int_code"
        Sql = Sql & " Left Outer Join Mast_Mfr with (nolock) on Item_Mfr=Mfr_code"
        Sql = Sql & " Where Purord_date >='" & Format(Fromdt_Value, "yyyyMMdd") & "' and PurOrd_Date<='" & Format(TodtValue, "yyyyMMdd") & "'"
        ' The drill-down text is prefixed with "Head.", so it must start with a header column. For
        ' example, "Purord_No = 5" becomes "And Head.Purord_No = 5".
        If Drill_Down_Report_Query <> String.Empty Then
            Sql = Sql & " And Head." & Drill_Down_Report_Query
        End If
        ' Same distributor column rewrite as in the order summary, applied after the drill-down
        ' condition.
        If Def_Filter <> "" Then Sql = Sql & " And " & Def_Filter.ToString.Replace("Purc_Dist_Code", "Dist_Code")
        Return Sql
    End Function

    ''' <summary>
    ''' Column layout for the order line detail query, in the same order as its select list. The
    ''' distributor name column again follows the display-type test.
    ''' </summary>
    Sub Set_Report_Purchase_BillWise_PurOrdDtl_Columns(ByRef MyRep As Bp_Report, byref Json As String, byVal Cfg_Dist_Name_Display_Type As Integer)
        MyRep.Add("PurOrd_No", "Po No", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("PurOrd_Ref_No", "Po No", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("PurOrd_Date", "Po Date", 80, False, "dd/MM/yyyy", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Dist_id", "Dist Id", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        If Val(Cfg_Dist_Name_Display_Type) = 0 Then
            MyRep.Add("Dist_Name", "Dist Name", 250, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        Else
            MyRep.Add("Dist_Payable_Name", "Dist Name", 250, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        End If
        MyRep.Add("Item_Id", "Item Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Item_Name", "Item Name", 200, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("PurOrd_Qty", "PO Qty", 100, False, "", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("PurOrd_Mrp", "Item Mrp", 120, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub

    ''' <summary>
    ''' Same line listing as the detail query, limited to lines that have a note record, with the
    ''' order remarks added. This select has no Dist_id, and the column sub for it leaves it out as
    ''' well.
    ''' </summary>
    Function Get_Report_Purchase_BillWise_PurordDtl_Note_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Cfg_Dist_Name_Display_Type As Integer, ByVal Fromdt_Value As Date, ByVal TodtValue As Date, ByVal Sql_Where As String, ByVal Def_Filter As String)
        Sql = "Select "
        Sql = Sql & " Head.Purord_no"
        Sql = Sql & ", PurOrd_Ref_No"
        Sql = Sql & ", PurOrd_Date"
        If Val(Cfg_Dist_Name_Display_Type) = 0 Then
            Sql = Sql & ",Dist_Name"
        Else
            Sql = Sql & ",Dist_Payable_Name"
        End If
        Sql = Sql & ", Item_Id"
        Sql = Sql & ", Item_Name"
        Sql = Sql & ", PurOrd_Qty"
        Sql = Sql & ", PurOrd_Mrp"
        Sql = Sql & ", PurOrd_Remarks"
        Sql = Sql & " From Tran_PurcOrd_Dtl Dtl With (nolock)"
        Sql = Sql & " Inner join Tran_PurcOrd_Head Head With (nolock) on  Head.Purord_no=Dtl.Purord_No"
        Sql = Sql & " Left Outer Join Mast_Distributor With (nolock) on Dist_code=PurOrd_dist_code"
        Sql = Sql & " Left Outer Join Mast_Item With (nolock) On Item_code=dtl.Purord_Item_code"
        ' The inner join on both order number and line serial keeps only lines with a matching
        ' note. A line with several note rows appears once per note.
        Sql = Sql & " Inner join Tran_PurcOrd_Dtl_Note Note With (nolock) on Dtl.Purord_No=Note.PurOrd_No And Note.PurOrd_Sno=Dtl.PurOrd_Sno"
        Sql = Sql & " Where Purord_date >='" & Format(Fromdt_Value, "yyyyMMdd") & "' and PurOrd_Date<='" & Format(TodtValue, "yyyyMMdd") & "'"
        ' As in the detail query, the drill-down condition is attached to the header alias and
        ' must name a header column.
        If Drill_Down_Report_Query <> String.Empty Then
            Sql = Sql & " And Head." & Drill_Down_Report_Query
        End If
        If Def_Filter <> "" Then Sql = Sql & " And " & Def_Filter.ToString.Replace("Purc_Dist_Code", "Dist_Code")
        Return Sql
    End Function

    ''' <summary>
    ''' Field names must match Get_Report_Purchase_BillWise_PurordDtl_Note_Query, including
    ''' PurOrd_Remarks and the absence of a distributor id column.
    ''' </summary>
    Sub Set_Report_Purchase_BillWise_PurOrdDtl_Note_Columns(ByRef MyRep As Bp_Report, byref Json As String, byVal Cfg_Dist_Name_Display_Type As Integer)
        MyRep.Add("PurOrd_No", "Po No", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("PurOrd_Ref_No", "Po No", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("PurOrd_Date", "Po Date", 80, False, "dd/MM/yyyy", "", "L", False, False, "", 0, False, 0, False, "", False)
        If Val(Cfg_Dist_Name_Display_Type) = 0 Then
            MyRep.Add("Dist_Name", "Dist Name", 250, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        Else
            MyRep.Add("Dist_Payable_Name", "Dist Name", 250, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        End If
        MyRep.Add("Item_Id", "Item Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Item_Name", "Item Name", 200, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("PurOrd_Qty", "PO Qty", 100, False, "", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("PurOrd_Mrp", "Item Mrp", 120, False, "#,##,##,###.00", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("PurOrd_Remarks", "Order Remarks", 220, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub

    ''' <summary>
    ''' Matches purchase receipts against orders. It first runs a stored procedure for the date
    ''' range, then returns a select over Tmp_Purchase_Po_Status. Building the query therefore has a
    ''' database side effect and needs an open Con.
    ''' </summary>
    Function Get_Report_Purchase_BillWise_Purord_Vs_Po_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Cfg_Dist_Name_Display_Type As Integer, ByVal Fromdt_Value As Date, ByVal TodtValue As Date, ByVal Sql_Where As String, ByVal Def_Filter As String)
        ' The procedure takes its dates as MM/dd/yyyy strings, unlike the yyyyMMdd literals used
        ' in the select below. Each format has to stay with its own statement.
        Sql = "Sp_Pruchase_PO_Status '" & Format(Fromdt_Value, "MM/dd/yyyy") & "', '" & Format(TodtValue, "MM/dd/yyyy") & "'"
        ' Runs at once, before the select text is returned. The caller's later execution of the
        ' select then sees Tmp_Purchase_Po_Status as it stands after this procedure call for the
        ' same range.
        Con.Execute(Sql)
        Sql = "Select "
        Sql = Sql & " Purc_No"
        Sql = Sql & ", Purc_Date"
        Sql = Sql & ", Purc_Ref_No"
        Sql = Sql & ", Purc_Sno"
        Sql = Sql & ", Item_Code"
        Sql = Sql & ", Item_Id"
        Sql = Sql & ", Item_Name"
        Sql = Sql & ", Purc_Recd_Qty"
        Sql = Sql & ", PurOrd_Qty"
        Sql = Sql & ", PO_Status"
        Sql = Sql & ", Dist_Code"
        Sql = Sql & ", Dist_Name"
        Sql = Sql & ", Purc_Inv_No"
        Sql = Sql & ", Purc_Inv_Dt"
        Sql = Sql & ", PurOrd_No"
        Sql = Sql & ", PurOrd_Ref_No"
        Sql = Sql & ", PurOrd_Date"
        Sql = Sql & " from Tmp_Purchase_Po_Status"
        ' Sql_Where is passed ByVal, so overwriting it here does not change the caller's value.
        Sql_Where = " Where Purord_date >='" & Format(Fromdt_Value, "yyyyMMdd") & "' and PurOrd_Date<='" & Format(TodtValue, "yyyyMMdd") & "'"
        If Def_Filter <> "" Then Sql = Sql & Sql_Where & " and " & Def_Filter
        Return Sql
    End Function

    ''' <summary>
    ''' Column layout for the purchase against order query. Dist_Name is fixed here, matching that
    ''' query's fixed select list. Hidden key columns such as Purc_No, Purc_Sno, Item_Code,
    ''' Dist_Code and PurOrd_No are still registered so that every selected field has a column.
    ''' </summary>
    Sub Set_Report_Purchase_BillWise_Purord_Vs_Po_Columns(ByRef MyRep As Bp_Report, byref Json As String, byVal Cfg_Dist_Name_Display_Type As Integer)
        MyRep.Add("Purc_No", "Purc_No", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Date", "Purc Date", 80, False, "dd/MM/yyyy", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Ref_No", "Purc No", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Sno", "Purc_Sno", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Item_Code", "Item Code", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Item_Id", "Item Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Item_Name", "Item Name", 250, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Recd_Qty", "Qty", 100, False, "", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("PurOrd_Qty", "PO Qty", 100, False, "", "", "R", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("PO_Status", "Status", 120, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Dist_Code", "Dist Code", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Dist_Name", "Dist Name", 250, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Inv_No", "Inv No", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("Purc_Inv_Dt", "Inv Date", 80, False, "dd/MM/yyyy", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("PurOrd_No", "Po No", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("PurOrd_Ref_No", "Po No", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
        MyRep.Add("PurOrd_Date", "Po Date", 80, False, "dd/MM/yyyy", "", "L", False, False, "", 0, False, 0, False, "", False)
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub

End Module
