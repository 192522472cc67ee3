' Builds the SQL and the grid column layouts for sales collection reports that list bills one row
' each, plus an item-wise sales summary query. Each column-setup routine registers columns on a
' report object in display order and can export that layout as JSON, while the matching query
' routine selects the same column names from a temporary table whose name the caller passes in.
' Column setup and query both branch on the installed business type with the same conditions, so
' restaurant, wine shop and supermarket installs get extra columns on both sides. The query
' routines write into a shared module-level Sql string and return it, so its content is only valid
' until the next query routine runs.
Imports System.Data.SqlClient
Imports Newtonsoft.Json

Partial Module Mod_WebService
  ''' <summary>
  ''' Registers the bill-wise collection columns on MyRep in the order they are displayed. Order and
  ''' tender columns are added dynamically from the arrays the caller passes, with headers made from
  ''' their names. The JSON layout is written back through Json only when Json is non-empty on
  ''' entry, so callers pass any placeholder text to request it and an empty string to skip it.
  ''' </summary>
  Public Sub Set_Report_Sales_Collection_BillWise_Detail_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String, ByVal Order_Columns() As String, ByVal Tender_Columns() As String)
    ' A width of 0 with the True flag keeps Bill_No in the report as a hidden key column.
    MyRep.Add("Bill_No", "Bill Number", 0, True)
    MyRep.Add("Bill_Ref_No", "BillNo", 70, , , , "L")
    MyRep.Add("Bill_Date", "Date", 80, , "dd/MM/yyyy", , "L", True)
    MyRep.Add("Bill_Net_Amt", "Bill Amount", 100, , "#,##,##,###.00", "Sum", "R")

    MyRep.Add("Paym_Ctr", "Collection Ctr", 120, , , , "L")
    MyRep.Add("Paym_User", "Collection User", 120, , , , "L")

    MyRep.Add("User_Id", "Billed User", 110, , , , "L")
    MyRep.Add("Ctr_Code", "Billed Ctr", 110, , , , "L")

    ' This condition must stay the same as the one in the query builder, or the grid will expect
    ' order columns that the query never selects.
    If Installed_Business_Type = Relax_Business_Type.FoodCourt Or Installed_Business_Type = Relax_Business_Type.Bar_N_Restaurant Or Installed_Business_Type = Relax_Business_Type.Restaurant Then
      For i As Integer = 0 To Order_Columns.Length - 1
        Dim Tmp_Col As String = ""
        ' The header is the column name with every "Order_" removed. For example, "Order_Parcel"
        ' becomes "Parcel".
        Tmp_Col = Order_Columns(i).Replace("Order_", "")
        MyRep.Add(Order_Columns(i), Tmp_Col, 120, , "#,##,##,###.00", "Sum", "R")
      Next
      MyRep.Add("Table_Id", "Table", 100, , , , "L")
      MyRep.Add("Stew_Name", "Steward", 100, , , , "L")
    End If

    MyRep.Add("Bill_Paym_Type", "Payment Type", 70, , , , "C")
    For i As Integer = 0 To Tender_Columns.Length - 1
      Dim Tmp_Col As String = ""
      ' The tender header is built the same way: "Tend_Card" becomes "Card".
      Tmp_Col = Tender_Columns(i).Replace("Tend_", "")
      MyRep.Add(Tender_Columns(i), Tmp_Col, 100, , "#,##,##,###.00", "Sum", "R")
    Next
    MyRep.Add("Coupon_Excess", "Excess Coupon", 100, , "#,##,##,###.00", "Sum", "R")
    MyRep.Add("Bill_Basic_Amt", "Basic Amount", 120, , "#,##,##,###.00", "Sum", "R")
    MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
    MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, , "#,##,##,###.00", "Sum", "R")
    MyRep.Add("Bill_Cash_Disc1_Perc", "Cash Disc%", 70, , "#0.00", , "R")
    MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
    MyRep.Add("Bill_Cash_Disc2_Perc", "Cash Offer %", 70, , "#0.00", , "R")
    MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, , "#,##,##,###.00", "Sum", "R")

    ' This matches the Restaurant/WineShop branch in the query, which is the only case where
    ' Addl_Price_SrvChg_Amt is selected.
    If Installed_Business_Type = Relax_Business_Type.Restaurant Or Installed_Business_Type = Relax_Business_Type.WineShop Then
      MyRep.Add("Addl_Price_SrvChg_Amt", "Addl Price SrvChg Amt", 150, , "#,##,##,###.00", "Sum", "R")
    End If

    MyRep.Add("Bill_Cess_Amt", "Cess Amt", 70, , "#,##,##,###.00", "Sum", "R")
    MyRep.Add("Bill_AddlCess_Amt", "AddlCess Amt", 70, , "#,##,##,###.00", "Sum", "R")
    MyRep.Add("Bill_Packing_Amt", "Packing Amt", 70, , "#,##,##,###.00", "Sum", "R")
    MyRep.Add("Bill_Freight_Amt", "Freight Amt", 70, , "#,##,##,###.00", "Sum", "R")
    ' The query always selects Bill_Redeem_Dis_amt, so the column is always registered. When
    ' loyalty is off, it is hidden at width 0 instead of being left out.
    If Inst_Module_Loyalty Then
      MyRep.Add("Bill_Redeem_Dis_amt", "Redeem Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
    Else
      MyRep.Add("Bill_Redeem_Dis_amt", "Redeem Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R")
    End If

    ' Exchange amount follows the same pattern: it is always selected, visible only for MetalShop,
    ' and hidden otherwise.
    If Installed_Business_Type = Relax_Business_Type.MetalShop Then
      MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
    Else
      MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R")
    End If

    ' The key "GST" matches the query's alias of Bill_Vat_Amt, not a physical column.
    MyRep.Add("GST", "GST Amount", 100, , "#,##,##,###.00", "Sum", "R")
    MyRep.Add("SGST", "SGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
    MyRep.Add("CGST", "CGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
    MyRep.Add("IGST", "IGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
    MyRep.Add("Bill_Round_Off_Amt", "Round Off", 70, , "#,##,##,###.00", "Sum", "R")
    MyRep.Add("Bill_Paym_SrvChrg_Amt", "SrvChrg Amt", 70, , "#,##,##,###.00", "Sum", "R")

    MyRep.Add("Cust_Id", "Cust Id", 80, , , , "L")
    MyRep.Add("Cust_Name", "Cust Name", 200, , , , "L")
    ' Delivery is a computed Yes/No column, and only the supermarket, hypermarket and departmental
    ' branch of the query produces it.
    If Installed_Business_Type = Relax_Business_Type.Super_Market Or Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Departmental Then
      MyRep.Add("Delivery", "Home Delivery", 100, , , , "L")
    End If

    MyRep.Add("Bill_Note", "Bill Note", 200, , , , "L")
    MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, , "#,##,##,###.00", "Sum", "R")
    MyRep.Add("Bill_Profit_Perc", "Profit %", 80, , "#,##,##,###.00", , "R")
    MyRep.Add("Bill_Total_Qty", "Total Qty", 80, , "#,##,##,###.00", "Sum", "R")
    MyRep.Add("Bill_Time", "Bill Time", 130, , "dd/MM/yyyy HH:mm:ss", , "L")
    MyRep.Add("Bill_Paym_Cash_Tender", "Cash Recd", 100, , "#,##,##,###.00", , "R")
    MyRep.Add("Bill_Paym_Cash_Return", "Balance Return", 100, , "#,##,##,###.00", , "R")
    MyRep.Add("Pl_Name", "Price Level", 120, , , , "L")
    MyRep.Add("Offline_Status", "Bill Offline", 100, , , , "L")
    ' Bill_Cust_Code is selected by the query but kept hidden in the grid.
    MyRep.Add("Bill_Cust_Code", "Cust_Code", 0, True, , , "L")
    MyRep.Add("No_Of_Items", "Total Items", 90, , "#,##,##,###.00", "Sum", "R")
    ' An empty Json on entry leaves it empty. Any other value is replaced by the exported column
    ' layout.
    If Json <> "" Then
      Json = MyRep.Export_Columns_2_Json
    End If
  End Sub

  ''' <summary>
  ''' Concatenates a bill-wise SELECT over TmpSqlTable, restricted to rows whose Bill_Paym_Type is
  ''' 'SU'. Order_Report_String and Report_String are pasted in verbatim as comma-separated column
  ''' lists. Drill-down conditions are appended with And. The result is built in the shared Sql
  ''' variable and returned.
  ''' </summary>
  Public Function Get_Report_Sales_Collection_Pending_BillWise_Detail_Query(ByVal TmpSqlTable As String, ByVal Order_List As String, ByVal Tend_List As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Profit_Report_Query As String, ByVal Drill_Down_Report_Query As String, ByVal Order_Report_String As String, ByVal Report_String As String)
    Sql = "Select"
    Sql += " Bill_No, Bill_Ref_No, Bill_Date, Bill_Net_Amt,Paym_Ctr,Paym_User,User_Id, Ctr_Code "

    If Installed_Business_Type = Relax_Business_Type.FoodCourt Or Installed_Business_Type = Relax_Business_Type.Bar_N_Restaurant Or Installed_Business_Type = Relax_Business_Type.Restaurant Then
      ' Order_Report_String goes in after a comma. If it is empty for a restaurant-type install,
      ' the SELECT would contain ", ," and fail.
      Sql += " , " & Order_Report_String
      Sql += ", Table_Id,Stew_Name"
    End If

    ' Report_String supplies the tender columns and sits between two commas, so it must contain at
    ' least one column.
    Sql += ",Bill_Cust_Code, Bill_Paym_Type ," & Report_String & ",Coupon_Excess"
    Sql += ", Bill_Basic_Amt, Bill_Item_Disc_Amt, Bill_Item_Disc2_Amt"
    Sql += ", Bill_Cash_Disc1_Perc, Bill_Cash_Disc1_Amt, Bill_Cash_Disc2_Perc, Bill_Cash_Disc2_Amt ,Bill_Note"

    If Installed_Business_Type = Relax_Business_Type.Restaurant Or Installed_Business_Type = Relax_Business_Type.WineShop Then
      Sql += ", Addl_Price_SrvChg_Amt"
    End If

    ' The alias keeps the name Bill_AddlCess_Amt so it matches the column key registered for the
    ' grid.
    Sql += ", Bill_Cess_Amt,Bill_AddlCess_Amt As Bill_AddlCess_Amt"
    Sql += ", Bill_Packing_Amt,Bill_Freight_Amt"
    ' Bill_Vat_Amt is renamed to GST here to match the grid column key "GST".
    Sql += ", Bill_Redeem_Dis_amt, Bill_Exchange_amt,Bill_Vat_Amt as GST,SGST,CGST,IGST, Bill_Round_Off_Amt, Bill_Paym_SrvChrg_Amt, Cust_Id, Cust_Name"
    If Installed_Business_Type = Relax_Business_Type.Super_Market Or Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Departmental Then
      ' A bill counts as delivered when Deliv_Bill_No is positive. Zero or negative gives 'No',
      ' and so does NULL, because the comparison is not true.
      Sql += ", Case when Deliv_Bill_No>0 then 'Yes' else 'No' End As Delivery"
    End If

    Sql += ", Bill_Profit_Amt, Bill_Profit_Perc, Bill_Total_Qty, Bill_Time"
    ' Isnull turns a missing price level into an empty string, so the column never shows NULL.
    Sql += ", Bill_Paym_Cash_Tender, Bill_Paym_Cash_Return, Isnull(Pl_Name,'') Pl_Name"
    Sql += ", Case When Bill_Offline_Status=1 then 'Yes' else 'No' end Offline_Status"
    Sql += ", No_Of_Items"
    Sql += " from " & TmpSqlTable
    ' The WHERE clause always starts with the SU condition, so each optional filter below can
    ' simply be prefixed with And.
    Sql += " Where Bill_Paym_Type='SU'"

    ' Drill_Down_Report_Query is appended as raw SQL text. With "Ctr_Code='C1'", the clause
    ' becomes "Where Bill_Paym_Type='SU' And Ctr_Code='C1'".
    If Drill_Down_Report_Query <> String.Empty Then
      Sql += " And " & Drill_Down_Report_Query
    End If
    ' Zero or a negative value means no book filter. A value of 3 appends " and  Bill_Book_Type =
    ' 3".
    If Drill_Down_Report_Book_Type > 0 Then
      Sql += " and "
      Sql += " Bill_Book_Type = " & Drill_Down_Report_Book_Type
    End If
    Return Sql
  End Function

  ''' <summary>
  ''' Registers the pending bill-wise columns. The list and its conditions are identical to the
  ''' collection column setup, so a change to one usually has to be copied to the other. Json
  ''' follows the same rule: it is replaced only when non-empty on entry.
  ''' </summary>
  Public Sub Set_Report_Sales_Collection_Pending_BillWise_Detail_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String, ByVal Order_Columns() As String, ByVal Tender_Columns() As String)
    MyRep.Add("Bill_No", "Bill Number", 0, True)
    MyRep.Add("Bill_Ref_No", "BillNo", 70, , , , "L")
    MyRep.Add("Bill_Date", "Date", 80, , "dd/MM/yyyy", , "L", True)
    MyRep.Add("Bill_Net_Amt", "Bill Amount", 100, , "#,##,##,###.00", "Sum", "R")

    MyRep.Add("Paym_Ctr", "Collection Ctr", 120, , , , "L")
    MyRep.Add("Paym_User", "Collection User", 120, , , , "L")

    MyRep.Add("User_Id", "Billed User", 110, , , , "L")
    MyRep.Add("Ctr_Code", "Billed Ctr", 110, , , , "L")

    If Installed_Business_Type = Relax_Business_Type.FoodCourt Or Installed_Business_Type = Relax_Business_Type.Bar_N_Restaurant Or Installed_Business_Type = Relax_Business_Type.Restaurant Then
      For i As Integer = 0 To Order_Columns.Length - 1
        Dim Tmp_Col As String = ""
        Tmp_Col = Order_Columns(i).Replace("Order_", "")
        MyRep.Add(Order_Columns(i), Tmp_Col, 120, , "#,##,##,###.00", "Sum", "R")
      Next
      MyRep.Add("Table_Id", "Table", 100, , , , "L")
      MyRep.Add("Stew_Name", "Steward", 100, , , , "L")
    End If

    MyRep.Add("Bill_Paym_Type", "Payment Type", 70, , , , "C")
    For i As Integer = 0 To Tender_Columns.Length - 1
      Dim Tmp_Col As String = ""
      Tmp_Col = Tender_Columns(i).Replace("Tend_", "")
      MyRep.Add(Tender_Columns(i), Tmp_Col, 100, , "#,##,##,###.00", "Sum", "R")
    Next
    MyRep.Add("Coupon_Excess", "Excess Coupon", 100, , "#,##,##,###.00", "Sum", "R")
    MyRep.Add("Bill_Basic_Amt", "Basic Amount", 120, , "#,##,##,###.00", "Sum", "R")
    MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
    MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, , "#,##,##,###.00", "Sum", "R")
    MyRep.Add("Bill_Cash_Disc1_Perc", "Cash Disc%", 70, , "#0.00", , "R")
    MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
    MyRep.Add("Bill_Cash_Disc2_Perc", "Cash Offer %", 70, , "#0.00", , "R")
    MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, , "#,##,##,###.00", "Sum", "R")

    If Installed_Business_Type = Relax_Business_Type.Restaurant Or Installed_Business_Type = Relax_Business_Type.WineShop Then
      MyRep.Add("Addl_Price_SrvChg_Amt", "Addl Price SrvChg Amt", 150, , "#,##,##,###.00", "Sum", "R")
    End If

    MyRep.Add("Bill_Cess_Amt", "Cess Amt", 70, , "#,##,##,###.00", "Sum", "R")
    MyRep.Add("Bill_AddlCess_Amt", "AddlCess Amt", 70, , "#,##,##,###.00", "Sum", "R")
    MyRep.Add("Bill_Packing_Amt", "Packing Amt", 70, , "#,##,##,###.00", "Sum", "R")
    MyRep.Add("Bill_Freight_Amt", "Freight Amt", 70, , "#,##,##,###.00", "Sum", "R")
    If Inst_Module_Loyalty Then
      MyRep.Add("Bill_Redeem_Dis_amt", "Redeem Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
    Else
      MyRep.Add("Bill_Redeem_Dis_amt", "Redeem Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R")
    End If

    If Installed_Business_Type = Relax_Business_Type.MetalShop Then
      MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
    Else
      MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R")
    End If

    MyRep.Add("GST", "GST Amount", 100, , "#,##,##,###.00", "Sum", "R")
    MyRep.Add("SGST", "SGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
    MyRep.Add("CGST", "CGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
    MyRep.Add("IGST", "IGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
    MyRep.Add("Bill_Round_Off_Amt", "Round Off", 70, , "#,##,##,###.00", "Sum", "R")
    MyRep.Add("Bill_Paym_SrvChrg_Amt", "SrvChrg Amt", 70, , "#,##,##,###.00", "Sum", "R")

    MyRep.Add("Cust_Id", "Cust Id", 80, , , , "L")
    MyRep.Add("Cust_Name", "Cust Name", 200, , , , "L")
    If Installed_Business_Type = Relax_Business_Type.Super_Market Or Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Departmental Then
      MyRep.Add("Delivery", "Home Delivery", 100, , , , "L")
    End If

    MyRep.Add("Bill_Note", "Bill Note", 200, , , , "L")
    MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, , "#,##,##,###.00", "Sum", "R")
    MyRep.Add("Bill_Profit_Perc", "Profit %", 80, , "#,##,##,###.00", , "R")
    MyRep.Add("Bill_Total_Qty", "Total Qty", 80, , "#,##,##,###.00", "Sum", "R")
    MyRep.Add("Bill_Time", "Bill Time", 130, , "dd/MM/yyyy HH:mm:ss", , "L")
    MyRep.Add("Bill_Paym_Cash_Tender", "Cash Recd", 100, , "#,##,##,###.00", , "R")
    MyRep.Add("Bill_Paym_Cash_Return", "Balance Return", 100, , "#,##,##,###.00", , "R")
    MyRep.Add("Pl_Name", "Price Level", 120, , , , "L")
    MyRep.Add("Offline_Status", "Bill Offline", 100, , , , "L")
    MyRep.Add("Bill_Cust_Code", "Cust_Code", 0, True, , , "L")
    MyRep.Add("No_Of_Items", "Total Items", 90, , "#,##,##,###.00", "Sum", "R")
    If Json <> "" Then
      Json = MyRep.Export_Columns_2_Json
    End If
  End Sub

  ''' <summary>
  ''' Builds an item-level summary over TmpSqlTable, with one row per item code, original id and
  ''' name, holding summed quantities, amounts, taxes and profit. Optional filters from the
  ''' drill-down query, book type and Def_Filter are joined with " where " first and " and " after
  ''' that. The SQL is built in the shared Sql variable and returned.
  ''' </summary>
  Public Function Get_Report_Sales_Matrix_ProdSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Def_Filter As String, ByVal Sql_Where As String, ByVal Profit_Report_Query As String)
    Sql = "Select "
    Sql += " Bill_Item_Code"
    Sql += ", Item_IdOrg"
    Sql += ", Item_Name"
    Sql += ", Sum(Bill_Qty) as Bill_Qty"
    Sql += ", Sum(Bill_Free_Qty) as Bill_Free_Qty"
    Sql += ", Sum(Bill_Net_Amt) as Bill_Net_Amt"
    Sql += ", Sum(Bill_Basic_Amt) as Bill_Basic_Amt"
    Sql += ", Sum(Bill_Item_Disc_Amt) as Bill_Item_Disc_Amt, Sum(Bill_Item_Disc2_Amt) as Bill_Item_Disc2_Amt"
    Sql += ", Sum(Bill_Cash_Disc1_Amt) as Bill_Cash_Disc1_Amt, Sum(Bill_Cash_Disc2_Amt) as Bill_Cash_Disc2_Amt"
    Sql += ", Sum(Bill_Exchange_amt) as Bill_Exchange_amt"
    Sql += ", Sum(Bill_vat_Amt) As Bill_Vat_Amt"
    Sql += ", Sum(SGST) As SGST"
    Sql += ", Sum(CGST) As CGST"
    Sql += ", Sum(IGST) As IGST"
    Sql += ", Sum(Bill_Cess_Amt) As Bill_Cess_Amt"
    Sql += ", Sum(Bill_cess_Rate) As Bill_AddlCess_Amt"
    Sql += ", Sum(Bill_Void_Qty) as Bill_Void_Qty"
    ' Void amount is computed per row as quantity times selling price and then summed. This
    ' differs from summing the two columns separately: 2×10 plus 3×20 gives 80, not 5×30.
    Sql += ", Sum(Bill_Void_Qty * Bill_Selling) Void_Amt"
    Sql += ", Sum(Bill_Taxable_Selling) as Bill_Taxable_Selling"
    Sql += ", Sum(Bill_Taxable_PurcAmt) as Bill_Taxable_PurcAmt"
    Sql += ", Sum(Bill_Profit_Amt) as Bill_Profit_Amt"
    ' Profit_Report_Query is an SQL expression naming the base for the profit percentage. With
    ' profit 50 and base 400 the result is 50×100/400 = 12.5. If the base sums to 0, the divisor
    ' becomes 1, so the value shown is profit×100.
    Sql += ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(" & Profit_Report_Query & ") <> 0 then Sum(" & Profit_Report_Query & ") else 1 end as Bill_Profit_Perc"
    Sql += " from " & TmpSqlTable

    ' The incoming Sql_Where value is discarded here. It is only used as the joiner, starting as "
    ' where " and switching to " and " once any condition has been written.
    Sql_Where = " where "

    ' Trace with no drill-down, book type 2 and Def_Filter "X": the first condition written gets "
    ' where ", giving " where  Bill_Book_Type = 2", and then " and X" follows.
    If Drill_Down_Report_Query <> String.Empty Then
      Sql += " where " & Drill_Down_Report_Query
      Sql_Where = " and "
    End If

    If Drill_Down_Report_Book_Type > 0 Then
      Sql += Sql_Where & " Bill_Book_Type = " & Drill_Down_Report_Book_Type
      Sql_Where = " and "
    End If

    ' Def_Filter is appended last as raw SQL. It must be a complete condition because nothing
    ' wraps it in parentheses.
    If Def_Filter <> "" Then
      Sql += Sql_Where & Def_Filter
    End If

    ' The GROUP BY must list exactly the three non-aggregated columns in the SELECT. Adding a
    ' plain column above without listing it here makes the query invalid.
    Sql += " Group by "
    Sql += " Bill_Item_Code"
    Sql += ", Item_IdOrg"
    Sql += ", Item_Name"
    Return Sql
  End Function

End Module
