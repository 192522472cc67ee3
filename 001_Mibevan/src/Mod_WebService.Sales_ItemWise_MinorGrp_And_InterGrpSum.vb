' Defines the column layouts for minor-group and inter-group item-wise sales reports, the
' inter-group summary query, and the line-level product detail query. The two Set_*_Columns subs
' choose a compact layout for WineShop installs and a wider one for every other type.
' Get_Report_Sales_ItemWise_InterGrpSum_Query groups per inter group and item. Its select list and
' GROUP BY are switched by the same Cfg_ShortName and WineShop tests so they stay consistent.
' Get_Report_Sales_ItemWise_ProdDtl_Query returns ungrouped rows, converting quantity and price
' for some business types.
Imports System.Data.SqlClient
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Partial Module Mod_WebService
    ''' <summary>
    ''' Only registers columns and optionally exports them. The query it describes is expected to
    ''' select Min_Code, Min_Id, Min_Name, Item_Id, Item_Name and the summed measures under these
    ''' aliases.
    ''' </summary>
    Public Sub Set_Report_Sales_ItemWise_MinorGrpSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        ' The WineShop layout passes False or an omitted value in the fourth argument only for
        ' Min_Name, Item_Name, Bill_Qty, Bill_Selling and Bill_Net_Amt. Every other column gets
        ' True, and several also get width 0.
        If Installed_Business_Type = Relax_Business_Type.WineShop Then
            MyRep.Add("Min_Code", "MinorCode", 0, True, "", "", "L")
            MyRep.Add("Min_Id", "Minor Id", 80, True, "", , "L")
            MyRep.Add("Min_Name", "Minor Name", 250, False, "", , "L", True, , , , True)
            MyRep.Add("Item_Id", "Item Code", 80, True, "", , "L")
            ' Only the four columns Item_Name, Bill_Qty, Bill_Selling and Bill_Net_Amt carry the
            ' thirteenth argument, and their values add to 0.48 + 0.14 + 0.18 + 0.2 = 1.0.
            MyRep.Add("Item_Name", "Item Name", 300, , , , "L", , , , , , 0.48)
            MyRep.Add("Bill_Qty", "Qty", 100, , "#0", "Sum", "R", , , , , , 0.14)
            MyRep.Add("Bill_Free_Qty", "Free Qty", 100, True, "", "Sum", "R")
            MyRep.Add("Bill_Selling", "Selling", 100, , "#0", , "R", , , , , , 0.18)
            MyRep.Add("Bill_Net_Amt", "Item Amount", 100, , "#0", "Sum", "R", , , , , , 0.2)
            MyRep.Add("Bill_Basic_Amt", "Basic Amt", 100, True, "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, True, "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 0, True, "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, True, "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 0, True, "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_vat_Amt", "GST Amount", 0, True, "#,##,##,###.00", "Sum", "R")
            MyRep.Add("SGST", "SGST Amount", 0, True, "#,##,##,###.00", "Sum", "R")
            MyRep.Add("CGST", "CGST Amount", 0, True, "#,##,##,###.00", "Sum", "R")
            MyRep.Add("IGST", "IGST Amount", 0, True, "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_Cess_Amt", "Cess Amt", 0, True, "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_AddlCess_Amt", "AddlCess Amt", 0, True, "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_Void_Qty", "Void Qty", 80, True, "", "Sum", "R")
            MyRep.Add("Void_Amt", "Void Amt", 100, True, "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, True, "#,##,##,###.00", "Sum", "R")
            ' Here the profit percentage uses "Avg" in the aggregate slot, while the non-WineShop
            ' branch and the inter-group layout leave it empty.
            MyRep.Add("Bill_Profit_Perc", "Profit %", 80, True, "#,##,##,###.00", "Avg", "R")
        Else
            ' The non-WineShop layout shows items with full two-decimal amount formats and has no
            ' Bill_Selling column.
            MyRep.Add("Min_Code", "MinorCode", 0, True, "", "", "L")
            MyRep.Add("Min_Id", "Minor Id", 80, True, "", , "L")
            MyRep.Add("Min_Name", "Minor Name", 250, False, "", , "L", True, , , , True)
            MyRep.Add("Item_Id", "Item Code", 80, False, "", , "L")
            MyRep.Add("Item_Name", "Item Name", 300, False, "", , "L")
            MyRep.Add("Bill_Qty", "Qty", 100, , , "Sum", "R")
            MyRep.Add("Bill_Free_Qty", "Free Qty", 100, , , "Sum", "R")
            MyRep.Add("Bill_Net_Amt", "Item Amount", 125, , "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_Basic_Amt", "Basic Amt", 125, , "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, , "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, , "#,##,##,###.00", "Sum", "R")
            ' The same MetalShop rule as the other layouts applies: every other type gets the
            ' exchange column with width 0 and True.
            If Installed_Business_Type = Relax_Business_Type.MetalShop Then
                MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
            Else
                MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R")
            End If
            MyRep.Add("Bill_vat_Amt", "GST Amount", 100, , "#,##,##,###.00", "Sum", "R")
            MyRep.Add("SGST", "SGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
            MyRep.Add("CGST", "CGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
            MyRep.Add("IGST", "IGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_Cess_Amt", "Cess Amt", 100, , "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_AddlCess_Amt", "AddlCess Amt", 100, , "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_Void_Qty", "Void Qty", 80, , , "Sum", "R")
            MyRep.Add("Void_Amt", "Void Amt", 100, , "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, , "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_Profit_Perc", "Profit %", 80, , "#,##,##,###.00", , "R")
        End If
        ' Export runs only for a non-empty Json, which is then overwritten with the column JSON.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub
    ''' <summary>
    ''' Produces one row per inter group and item, plus selling price on WineShop installs, with
    ''' summed quantities and amounts. The statement is built in the shared Sql variable and
    ''' returned.
    ''' </summary>
    Public Function Get_Report_Sales_ItemWise_InterGrpSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String _
                                                , ByVal Def_Filter As String, ByVal Sql_Where As String, ByVal Profit_Report_Query As String, ByVal Cfg_ShortName As Integer)
        Sql = "Select "
        Sql += " Int_Code"
        Sql += ", Int_Id"
        Sql += ", Int_Name"
        Sql += ", Item_Id"
        ' With Cfg_ShortName equal to 1, the short name is selected under the alias Item_Name, so
        ' the column layout keyed on Item_Name works either way. Any other value uses the full
        ' name.
        If Cfg_ShortName = 1 Then
            Sql += ", Item_Short_Name As Item_Name"
        Else
            Sql += ", Item_Name"
        End If
        Sql += ", Sum(Bill_Qty) as Bill_Qty"
        Sql += ", Sum(Bill_Free_Qty) as Bill_Free_Qty"
        ' On WineShop installs, Bill_Selling is selected without an aggregate. It is therefore
        ' also added to the GROUP BY below.
        If Installed_Business_Type = Relax_Business_Type.WineShop Then Sql += ", Bill_Selling"
        Sql += ", Sum(Bill_Net_Amt) as Bill_Net_Amt"
        Sql += ", Sum(Bill_Basic_Amt) as Bill_Basic_Amt"
        Sql += ", Sum(Bill_Item_Disc_Amt) as Bill_Item_Disc_Amt, Sum(Bill_Item_Disc2_Amt) as Bill_Item_Disc2_Amt"
        Sql += ", Sum(Bill_Cash_Disc1_Amt) as Bill_Cash_Disc1_Amt, Sum(Bill_Cash_Disc2_Amt) as Bill_Cash_Disc2_Amt"
        Sql += ", Sum(Bill_Exchange_amt) as Bill_Exchange_amt"
        Sql += ", Sum(GST) As Bill_vat_Amt"
        Sql += ", Sum(SGST) As SGST"
        Sql += ", Sum(CGST) As CGST"
        Sql += ", Sum(IGST) As IGST"
        Sql += ", Sum(Bill_Cess_Amt) As Bill_Cess_Amt"
        Sql += ", Sum(Bill_cess_Rate) As Bill_AddlCess_Amt"
        Sql += ", Sum(Bill_Void_Qty) as Bill_Void_Qty"
        ' The void amount is computed per row and then summed, for example 2 voids at 50 plus 1 at
        ' 80 gives 180.
        Sql += ", Sum(Bill_Void_Qty * Bill_Selling) Void_Amt"
        Sql += ", Sum(Bill_Profit_Amt) as Bill_Profit_Amt"
        ' The base sum falls back to a divisor of 1 when it is zero. A base of 400 with profit 60
        ' gives 6000/400 = 15.
        Sql += ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(" & Profit_Report_Query & ") <> 0 then Sum(" & Profit_Report_Query & ") else 1 end as Bill_Profit_Perc"

        Sql += " from " & TmpSqlTable

        ' Only the book type and Def_Filter build this WHERE clause. Book type opens it when
        ' positive, and Def_Filter follows with " and ", or opens it with " where " if no book
        ' type was given.
        Sql_Where = " where "
        If Drill_Down_Report_Book_Type > 0 Then
            Sql += " where Bill_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If

        If Def_Filter <> "" Then Sql += Sql_Where & Def_Filter


        ' The grouping list mirrors the select list item for item: the same name column is chosen
        ' by Cfg_ShortName, and the grouping is by the underlying Item_Short_Name rather than its
        ' alias.
        Sql += " Group by "
        Sql += " Int_Code"
        Sql += ", Int_Id"
        Sql += ", Int_Name"
        Sql += ", Item_Id"
        If Cfg_ShortName = 1 Then
            Sql += ", Item_Short_Name "
        Else
            Sql += ", Item_Name"
        End If
        ' Grouping by selling price splits an item sold at two prices into two rows, each with its
        ' own quantity and amount totals.
        If Installed_Business_Type = Relax_Business_Type.WineShop Then Sql += ", Bill_Selling"


        Return Sql
    End Function
    ''' <summary>
    ''' Registers columns for the inter-group query under its aliases, with the same WineShop versus
    ''' other-type split as the minor-group layout.
    ''' </summary>
    Public Sub Set_Report_Sales_ItemWise_InterGrpSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        If Installed_Business_Type = Relax_Business_Type.WineShop Then
            MyRep.Add("Int_Code", "InterCode", 0, True, "", "", "L")
            MyRep.Add("Int_Id", "Inter Id", 80, True, "", , "L")
            MyRep.Add("Int_Name", "Inter Name", 250, False, "", , "L", True, , , , True)
            MyRep.Add("Item_Id", "Item Code", 80, True, "", , "L")
            MyRep.Add("Item_Name", "Item Name", 300, , , , "L", , , , , , 0.48)
            MyRep.Add("Bill_Qty", "Qty", 100, , "#0", "Sum", "R", , , , , , 0.14)
            MyRep.Add("Bill_Free_Qty", "Free Qty", 100, True, "", "Sum", "R")
            MyRep.Add("Bill_Selling", "Selling", 100, , "#0", , "R", , , , , , 0.18)
            MyRep.Add("Bill_Net_Amt", "Item Amount", 100, , "#0", "Sum", "R", , , , , , 0.2)
            MyRep.Add("Bill_Basic_Amt", "Basic Amt", 100, True, "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, True, "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 0, True, "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, True, "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 0, True, "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_vat_Amt", "GST Amount", 0, True, "#,##,##,###.00", "Sum", "R")
            MyRep.Add("SGST", "SGST Amount", 0, True, "#,##,##,###.00", "Sum", "R")
            MyRep.Add("CGST", "CGST Amount", 0, True, "#,##,##,###.00", "Sum", "R")
            MyRep.Add("IGST", "IGST Amount", 0, True, "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_Cess_Amt", "Cess Amt", 0, True, "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_AddlCess_Amt", "AddlCess Amt", 0, True, "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_Void_Qty", "Void Qty", 80, True, "", "Sum", "R")
            MyRep.Add("Void_Amt", "Void Amt", 100, True, "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, True, "#,##,##,###.00", "Sum", "R")
            ' Unlike the WineShop minor-group layout, the profit percentage here passes no
            ' aggregate.
            MyRep.Add("Bill_Profit_Perc", "Profit %", 80, True, "#,##,##,###.00", , "R")
        Else
            MyRep.Add("Int_Code", "InterCode", 0, True, "", "", "L")
            MyRep.Add("Int_Id", "Inter Id", 80, True, "", , "L")
            MyRep.Add("Int_Name", "Inter Name", 250, False, "", , "L", True, , , , True)
            MyRep.Add("Item_Id", "Item Code", 80, False, "", , "L")
            MyRep.Add("Item_Name", "Item Name", 300, False, "", , "L")
            MyRep.Add("Bill_Qty", "Qty", 100, , , "Sum", "R")
            MyRep.Add("Bill_Free_Qty", "Free Qty", 100, , , "Sum", "R")
            MyRep.Add("Bill_Net_Amt", "Item Amount", 125, , "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_Basic_Amt", "Basic Amt", 125, , "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, , "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, , "#,##,##,###.00", "Sum", "R")
            If Installed_Business_Type = Relax_Business_Type.MetalShop Then
                MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
            Else
                MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R")
            End If
            MyRep.Add("Bill_vat_Amt", "GST Amount", 100, , "#,##,##,###.00", "Sum", "R")
            MyRep.Add("SGST", "SGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
            MyRep.Add("CGST", "CGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
            MyRep.Add("IGST", "IGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_Cess_Amt", "Cess Amt", 100, , "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_AddlCess_Amt", "AddlCess Amt", 100, , "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_Void_Qty", "Void Qty", 80, , , "Sum", "R")
            MyRep.Add("Void_Amt", "Void Amt", 100, , "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, , "#,##,##,###.00", "Sum", "R")
            MyRep.Add("Bill_Profit_Perc", "Profit %", 80, , "#,##,##,###.00", , "R")
        End If
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub
    ''' <summary>
    ''' Returns individual bill lines from the temp table with no grouping. Optional variant columns
    ''' appear only on HyperMarket and Apparel installs, and unit conversion applies to the
    ''' quantity-by-weight style business types.
    ''' </summary>
    Public Function Get_Report_Sales_ItemWise_ProdDtl_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String _
                                                , ByVal Def_Filter As String, ByVal Sql_Where As String, ByVal Profit_Report_Query As String, ByVal Order_Report_String As String, ByVal Is_Var_Brand As Boolean _
                                                , ByVal Is_Var_Style As Boolean, ByVal Is_Var_Colour As Boolean, ByVal Is_Var_Size As Boolean, ByVal Is_Var_Design As Boolean _
                                                , ByVal Is_Var_Gender As Boolean, ByVal Is_Var_Material As Boolean)
        Sql = "Select "
        Sql += " Bill_No"
        Sql += ", Bill_Date"
        Sql += ", Bill_Ref_No"
        Sql += ", Bill_Sno"
        Sql += ", Bill_Item_Code"
        Sql += ", Item_Id"
        Sql += ", Item_Name"
        ' Each variant flag adds its column independently, in this fixed order. HyperMarket is in
        ' both this list and the conversion list below, so it receives both.
        If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
            If Is_Var_Brand = True Then Sql += ", Var_Brand_Name"
            If Is_Var_Style = True Then Sql += ", Var_Style_Name"
            If Is_Var_Design = True Then Sql += ", Var_Design_Code"
            If Is_Var_Colour = True Then Sql += ", Var_Colour_Name"
            If Is_Var_Size = True Then Sql += ", Var_Size_Name"
            If Is_Var_Gender = True Then Sql += ", Var_Gender_Name"
            If Is_Var_Material = True Then Sql += ", Var_Material_Name"
        End If

        ' When Bill_Conv_Qty is positive, the quantity is divided by it and the unit name is
        ' added. For example, Bill_Qty 12 with Bill_Conv_Qty 6 gives 2, and a conversion of zero
        ' or less keeps the raw quantity.
        If Installed_Business_Type = Relax_Business_Type.Super_Market Or Installed_Business_Type = Relax_Business_Type.Departmental Or Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Rice Or Installed_Business_Type = Relax_Business_Type.Oil Then
            Sql += ", Case When Bill_Conv_Qty>0 then Bill_Qty/Bill_Conv_Qty Else Bill_Qty End as Bill_Qty"
            Sql += ", Uom_Name"
        Else
            Sql += ", Bill_Qty"
        End If

        ' There is no GROUP BY in this query, so Order_Report_String may contain plain columns as
        ' well as expressions.
        If Installed_Business_Type = Relax_Business_Type.FoodCourt Or Installed_Business_Type = Relax_Business_Type.Bar_N_Restaurant Or Installed_Business_Type = Relax_Business_Type.Restaurant Then Sql += " , " & Order_Report_String
        Sql += ", Bill_Free_Qty"
        If Installed_Business_Type = Relax_Business_Type.Super_Market Or Installed_Business_Type = Relax_Business_Type.Departmental Or Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Rice Or Installed_Business_Type = Relax_Business_Type.Oil Then
            ' For the same business types and condition, the price is scaled up by the conversion
            ' factor and rounded to whole units. For example, a selling price of 2.35 with a
            ' factor of 3 gives Round(7.05, 0) = 7.
            Sql += ", Case when Bill_conv_Qty>0 then Round(Bill_conv_Qty*Bill_Selling,0) Else Bill_Selling End As Bill_Selling"
        Else
            Sql += ", Bill_Selling"
        End If
        Sql += ", Bill_Mrp"
        Sql += ", Bill_Net_Amt"
        Sql += ", Bill_Basic_Amt"
        Sql += ", Bill_Item_Disc_Perc"
        Sql += ", Bill_Item_Disc_Amt"
        Sql += ", Bill_Item_Disc2_Perc"
        Sql += ", Bill_Item_Disc2_Amt"
        Sql += ", Bill_Cash_Disc1_Amt"
        Sql += ", Bill_Cash_Disc2_Amt"
        Sql += ", Bill_Exchange_amt"
        Sql += ", Bill_Vat_Perc"
        Sql += ", GST"
        Sql += ", SGST"
        Sql += ", CGST"
        Sql += ", IGST"
        ' The cess rate column is exposed as Bill_AddlCess_Amt, consistent with the summary
        ' queries.
        Sql += ", Bill_Cess_Amt,Bill_Cess_Rate As Bill_AddlCess_Amt"
        Sql += ", Bill_Void_Qty"
        Sql += ", Void_Amt"
        Sql += ", Bill_Profit_Amt"
        Sql += ", Bill_Profit_Perc"
        Sql += ", Pl_code"
        Sql += ", Pl_Name"
        Sql += ",  Off_Head_Name"
        Sql += ", Bill_Time"
        Sql += ", Ctr_Code"

        Sql += " from " & TmpSqlTable

        ' The connector logic is the same as the summary queries: the drill-down fragment, then a
        ' positive book type, then Def_Filter, joined without parentheses.
        Sql_Where = " where "

        If Drill_Down_Report_Query <> String.Empty Then
            Sql += " where " & Drill_Down_Report_Query
            Sql_Where = " and "
        End If
        If Drill_Down_Report_Book_Type > 0 Then
            Sql += Sql_Where & " Bill_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If

        If Def_Filter <> "" Then Sql += Sql_Where & Def_Filter

        ' No ORDER BY is added, so row order is left to the database unless the caller sorts
        ' afterwards.
        Return Sql
    End Function
End Module
