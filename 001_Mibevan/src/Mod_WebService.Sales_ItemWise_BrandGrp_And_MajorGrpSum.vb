Partial Module Mod_WebService

    Public Sub Set_Report_Sales_ItemWise_BrandGrpSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)

        If Installed_Business_Type = Relax_Business_Type.WineShop Then
            MyRep.Add("Brand_Code", "BrandCode", 0, True, "", , "L", , , , , , , , , )       'Calculate By Actual Column
            MyRep.Add("Brand_Id", "Brand Id", 80, True, "", , "L", , , , , , , , , )       'Calculate By Actual Column
            MyRep.Add("Brand_Name", "Brand Name", 250, , "", , "L", True, , , , True, , , , )    'Calculate By Actual Column

            MyRep.Add("Item_Id", "Item Code", 80, True, "", , "L", , , , , , , , , )       'Calculate By Actual Column
            MyRep.Add("Item_Name", "Item Name", 300, , "", , "L", , , , , , 0.48, , , )    'Calculate By Actual Column

            MyRep.Add("Bill_Qty", "Qty", 100, , "#0", "Sum", "R", , , , , , 0.14, , , )       'Calculate By Actual Column
            MyRep.Add("Bill_Free_Qty", "Free Qty", 100, True, "", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column

            MyRep.Add("Bill_Selling", "Selling", 100, , "#0", , "R", , , , , , 0.18, , , )       'Calculate By Actual Column
            MyRep.Add("Bill_Net_Amt", "Item Amount", 100, , "#0", "Sum", "R", , , , , , 0.2, , , )       'Calculate By Actual Column
            MyRep.Add("Bill_Basic_Amt", "Basic Amt", 100, True, "#,##,##,###.00", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column

            MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, True, "#,##,##,###.00", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column

            MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 0, True, "#,##,##,###.00", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column
            MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, True, "#,##,##,###.00", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column

            MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 0, True, "#,##,##,###.00", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column
            MyRep.Add("Bill_vat_Amt", "GST Amount", 0, True, "#,##,##,###.00", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column


            MyRep.Add("SGST", "SGST Amount", 0, True, "#,##,##,###.00", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column
            MyRep.Add("CGST", "CGST Amount", 0, True, "#,##,##,###.00", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column
            MyRep.Add("IGST", "IGST Amount", 0, True, "#,##,##,###.00", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column

            MyRep.Add("Bill_Cess_Amt", "Cess Amt", 0, True, "#,##,##,###.00", "Sum", "R", , , , , , , , , )

            MyRep.Add("Bill_AddlCess_Amt", "AddlCess Amt", 0, True, "#,##,##,###.00", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column

            MyRep.Add("Bill_Void_Qty", "Void Qty", 80, True, "", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column
            MyRep.Add("Void_Amt", "Void Amt", 100, True, "#,##,##,###.00", "Sum", "R", , , , , , , , , )  'Calculate By Actual Column
            MyRep.Add("Bill_Taxable_Selling", "Selling Amt", 80, True, "#,##,##,###.00", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column
            MyRep.Add("Bill_Taxable_PurcAmt", "Purchase Amt", 80, True, "#,##,##,###.00", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column

            MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, True, "#,##,##,###.00", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column
            MyRep.Add("Bill_Profit_Perc", "Profit %", 80, True, "#,##,##,###.00", , "R", , , , , , , , , )       'Calculate By Actual Column
        Else
            MyRep.Add("Brand_Code", "BrandCode", 0, True, "", , "L", , , , , , , , , )       'Calculate By Actual Column
            MyRep.Add("Brand_Id", "Brand Id", 80, True, "", , "L", , , , , , , , , )       'Calculate By Actual Column
            MyRep.Add("Brand_Name", "Brand Name", 250, , "", , "L", True, , , , True, , , , )    'Calculate By Actual Column

            MyRep.Add("Item_Id", "Item Code", 80, , "", , "L", , , , , , , , , )       'Calculate By Actual Column
            MyRep.Add("Item_Name", "Item Name", 300, , "", , "L", , , , , , , , , )    'Calculate By Actual Column

            MyRep.Add("Bill_Qty", "Qty", 100, , "", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column
            MyRep.Add("Bill_Free_Qty", "Free Qty", 100, , "", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column

            MyRep.Add("Bill_Net_Amt", "Item Amount", 125, , "#,##,##,###.00", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column
            MyRep.Add("Bill_Basic_Amt", "Basic Amt", 125, , "#,##,##,###.00", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column

            MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, , "#,##,##,###.00", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column

            MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, , "#,##,##,###.00", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column
            MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, , "#,##,##,###.00", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column

            MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, , "#,##,##,###.00", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column

            If Installed_Business_Type = Relax_Business_Type.MetalShop Then
                MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, , "#,##,##,###.00", "Sum", "R", , , , , , , , , )
            Else
                MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column
            End If

            MyRep.Add("Bill_vat_Amt", "GST Amount", 100, , "#,##,##,###.00", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column


            MyRep.Add("SGST", "SGST Amount", 100, , "#,##,##,###.00", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column
            MyRep.Add("CGST", "CGST Amount", 100, , "#,##,##,###.00", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column
            MyRep.Add("IGST", "IGST Amount", 100, , "#,##,##,###.00", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column


            MyRep.Add("Bill_Cess_Amt", "Cess Amt", 100, , "#,##,##,###.00", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column

            MyRep.Add("Bill_AddlCess_Amt", "AddlCess Amt", 100, , "#,##,##,###.00", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column

            MyRep.Add("Bill_Void_Qty", "Void Qty", 80, , "", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column
            MyRep.Add("Void_Amt", "Void Amt", 100, , "#,##,##,###.00", "Sum", "R", , , , , , , , , )  'Calculate By Actual Column

            MyRep.Add("Bill_Taxable_Selling", "Selling Amt", 80, True, "#,##,##,###.00", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column
            MyRep.Add("Bill_Taxable_PurcAmt", "Purchase Amt", 80, True, "#,##,##,###.00", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column
            MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, , "#,##,##,###.00", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column
            MyRep.Add("Bill_Profit_Perc", "Profit %", 80, , "#,##,##,###.00", , "R", , , , , , , , , )       'Calculate By Actual Column
        End If

        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub
    Public Function Get_Report_Sales_ItemWise_MajorGrpSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Def_Filter As String, ByVal Sql_Where As String, ByVal Profit_Report_Query As String, ByVal Cfg_ShortName As Integer)

        Sql = "Select "

        Sql += " Maj_Code"
        Sql += ", Maj_Id"
        Sql += ", Maj_Name"
        Sql += ", Item_Id"

        If Cfg_ShortName = 1 Then
            Sql += ", Item_Short_Name As Item_Name"
        Else
            Sql += ", Item_Name"
        End If

        Sql += ", Sum(Bill_Qty) as Bill_Qty"
        Sql += ", Sum(Bill_Free_Qty) as Bill_Free_Qty"
        If Installed_Business_Type = Relax_Business_Type.WineShop Then
            Sql += ", Bill_Selling"
        End If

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
        Sql += ", Sum(Bill_Void_Qty * Bill_Selling) Void_Amt"

        Sql += ", Sum(Bill_Profit_Amt) as Bill_Profit_Amt"
        Sql += ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(" & Profit_Report_Query & ") <> 0 then Sum(" & Profit_Report_Query & ") else 1 end as Bill_Profit_Perc"

        Sql += " from " & TmpSqlTable & " summary "

        'Drill-Down Report Query 
        Sql_Where = " where "
        If Drill_Down_Report_Book_Type > 0 Then
            Sql += " where Bill_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If
        If Installed_Business_Type = Relax_Business_Type.WineShop Then
            Sql += Sql_Where & " Bill_void_Qty=0 "
            Sql_Where = " and "
        End If
        'Report  Filter Query
        If Def_Filter <> "" Then Sql += Sql_Where & Def_Filter

        Sql += " Group by "

        Sql += " Maj_Code"
        Sql += ", Maj_Id"
        Sql += ", Maj_Name"
        Sql += ", Item_Id"

        If Cfg_ShortName = 1 Then
            Sql += ", Item_Short_Name"
        Else
            Sql += ", Item_Name"
        End If
        If Installed_Business_Type = Relax_Business_Type.WineShop Then
            Sql += ", Bill_Selling"
        End If

        Return Sql
    End Function
    Public Sub Set_Report_Sales_ItemWise_MajorGrpSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)

        If Installed_Business_Type = Relax_Business_Type.WineShop Then
            MyRep.Add("Maj_Code", "MajorCode", 0, True, "", , "L", , , , , , , , , )       'Calculate By Actual Column
            MyRep.Add("Maj_Id", "Major Id", 80, True, "", , "L", , , , , , , , , )       'Calculate By Actual Column
            MyRep.Add("Maj_Name", "Major Name", 250, , "", , "L", True, , , , True, , , , )    'Calculate By Actual Column
            MyRep.Add("Item_Id", "Item Code", 80, True, "", , "L", , , , , , , , , )       'Calculate By Actual Column
            MyRep.Add("Item_Name", "Item Name", 300, , "", , "L", , , , , , 0.48, , , )    'Calculate By Actual Column
            MyRep.Add("Bill_Qty", "Qty", 100, , "#0", "Sum", "R", , , , , , 0.14, , , )       'Calculate By Actual Column
            MyRep.Add("Bill_Free_Qty", "Free Qty", 100, True, "", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column
            MyRep.Add("Bill_Selling", "Selling", 100, , "#0", , "R", , , , , , 0.18, , , )       'Calculate By Actual Column
            MyRep.Add("Bill_Net_Amt", "Item Amt", 100, , "#0", "Sum", "R", , , , , , 0.2, , , )       'Calculate By Actual Column
            MyRep.Add("Bill_Basic_Amt", "Basic Amt", 100, True, "#,##,##,###.00", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column
            MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, True, "#,##,##,###.00", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column

            MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 0, True, "#,##,##,###.00", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column
            MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, True, "#,##,##,###.00", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column

            MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 0, True, "#,##,##,###.00", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column
            MyRep.Add("Bill_vat_Amt", "GST Amount", 0, True, "#,##,##,###.00", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column


            MyRep.Add("SGST", "SGST Amount", 0, True, "#,##,##,###.00", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column
            MyRep.Add("CGST", "CGST Amount", 0, True, "#,##,##,###.00", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column
            MyRep.Add("IGST", "IGST Amount", 0, True, "#,##,##,###.00", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column

            MyRep.Add("Bill_Cess_Amt", "Cess Amt", 0, True, "#,##,##,###.00", "Sum", "R", , , , , , , , , )


            MyRep.Add("Bill_AddlCess_Amt", "AddlCess Amt", 0, True, "#,##,##,###.00", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column


            MyRep.Add("Bill_Void_Qty", "Void Qty", 80, True, "", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column
            MyRep.Add("Void_Amt", "Void Amt", 100, True, "#,##,##,###.00", "Sum", "R", , , , , , , , , )  'Calculate By Actual Column

            MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, True, "#,##,##,###.00", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column
            MyRep.Add("Bill_Profit_Perc", "Profit %", 80, True, "#,##,##,###.00", , "R", , , , , , , , , )       'Calculate By Actual Column
        Else
            MyRep.Add("Maj_Code", "MajorCode", 0, True, "", , "L", , , , , , , , , )       'Calculate By Actual Column
            MyRep.Add("Maj_Id", "Major Id", 80, True, "", , "L", , , , , , , , , )       'Calculate By Actual Column
            MyRep.Add("Maj_Name", "Major Name", 250, , "", , "L", True, , , , True, , , , )    'Calculate By Actual Column

            MyRep.Add("Item_Id", "Item Code", 80, , "", , "L", , , , , , , , , )       'Calculate By Actual Column
            MyRep.Add("Item_Name", "Item Name", 300, , "", , "L", , , , , , , , , )    'Calculate By Actual Column

            MyRep.Add("Bill_Qty", "Qty", 30, , "#0", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column

            MyRep.Add("Bill_Free_Qty", "Free Qty", 100, , "", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column


            MyRep.Add("Bill_Net_Amt", "Item Amount", 50, , "#0", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column

            MyRep.Add("Bill_Basic_Amt", "Basic Amt", 100, , "#,##,##,###.00", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column

            MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, , "#,##,##,###.00", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column

            MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, , "#,##,##,###.00", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column
            MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, , "#,##,##,###.00", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column

            MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, , "#,##,##,###.00", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column

            If Installed_Business_Type = Relax_Business_Type.MetalShop Then
                MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, , "#,##,##,###.00", "Sum", "R", , , , , , , , , )
            Else
                MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column
            End If


            MyRep.Add("Bill_vat_Amt", "GST Amount", 100, , "#,##,##,###.00", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column


            MyRep.Add("SGST", "SGST Amount", 100, , "#,##,##,###.00", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column
            MyRep.Add("CGST", "CGST Amount", 100, , "#,##,##,###.00", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column
            MyRep.Add("IGST", "IGST Amount", 100, , "#,##,##,###.00", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column


            MyRep.Add("Bill_Cess_Amt", "Cess Amt", 100, , "#,##,##,###.00", "Sum", "R", , , , , , , , , )

            MyRep.Add("Bill_AddlCess_Amt", "AddlCess Amt", 100, , "#,##,##,###.00", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column


            MyRep.Add("Bill_Void_Qty", "Void Qty", 80, , "", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column
            MyRep.Add("Void_Amt", "Void Amt", 100, , "#,##,##,###.00", "Sum", "R", , , , , , , , , )  'Calculate By Actual Column

            MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, , "#,##,##,###.00", "Sum", "R", , , , , , , , , )       'Calculate By Actual Column

            MyRep.Add("Bill_Profit_Perc", "Profit %", 80, , "#,##,##,###.00", , "R", , , , , , , , , )       'Calculate By Actual Column
        End If

        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub
    Public Function Get_Report_Sales_ItemWise_MinorGrpSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Def_Filter As String, ByVal Sql_Where As String, ByVal Profit_Report_Query As String, ByVal Cfg_ShortName As Integer)

        Sql = "Select "

        Sql += " Min_Code"
        Sql += ", Min_Id"
        Sql += ", Min_Name"
        Sql += ", Item_Id"

        If Cfg_ShortName = 1 Then
            Sql += ", Item_Short_Name As Item_Name"
        Else
            Sql += ", Item_Name"
        End If

        Sql += ", Sum(Bill_Qty) as Bill_Qty"
        Sql += ", Sum(Bill_Free_Qty) as Bill_Free_Qty"
        If Installed_Business_Type = Relax_Business_Type.WineShop Then
            Sql += ", Bill_Selling"
        End If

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
        Sql += ", Sum(Bill_Void_Qty * Bill_Selling) Void_Amt"

        Sql += ", Sum(Bill_Profit_Amt) as Bill_Profit_Amt"
        Sql += ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(" & Profit_Report_Query & ") <> 0 then Sum(" & Profit_Report_Query & ") else 1 end as Bill_Profit_Perc"

        Sql += " from " & TmpSqlTable

        'Drill-Down Report Query 
        Sql_Where = " where "
        If Drill_Down_Report_Book_Type > 0 Then
            Sql += " where Bill_Book_Type = " & Drill_Down_Report_Book_Type
            Sql_Where = " and "
        End If
        'Report  Filter Query
        If Def_Filter <> "" Then Sql += Sql_Where & Def_Filter

        Sql += " Group by "

        Sql += " Min_Code"
        Sql += ", Min_Id"
        Sql += ", Min_Name"
        Sql += ", Item_Id"
        If Cfg_ShortName = 1 Then
            Sql += ", Item_Short_Name "
        Else
            Sql += ", Item_Name"
        End If
        If Installed_Business_Type = Relax_Business_Type.WineShop Then
            Sql += ", Bill_Selling"
        End If

        Return Sql
    End Function

End Module
