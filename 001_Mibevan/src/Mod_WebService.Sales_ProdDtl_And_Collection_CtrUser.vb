' Builds the column layouts and SQL text for three sales reports: item-wise product detail,
' bill-wise collection totals per counter and user, and bill-wise collection detail. Each column
' method adds columns to the passed Bp_Report in display order. Some columns are switched on or
' off by Mod_Build_Setup.Installed_Business_Type, by the variant flags or by the loyalty licence.
' Each query function starts Sql again from "Select" and returns it. The aliases a query produces
' must match the keys its column layout adds, for example Bill_Vat_Amt read as GST. The order and
' tender names come from caller-built lists, so the SQL list text and the column arrays have to
' agree.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Drawing.Printing

Imports Newtonsoft

Imports ZendeNo.Bp_Printer.Bp_Printer_Common

Partial Module Mod_WebService

    ''' <summary>
    ''' Adds the item-wise columns in the order they appear. Bill_No, Bill_Item_Code and Pl_code go
    ''' in with width 0 and the fourth argument set, so their keys stay in the layout next to the
    ''' visible columns.
    ''' </summary>
    Public Sub Set_Report_Sales_ItemWise_ProdDtl_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String, ByVal Order_Columns() As String,
                                                ByVal Is_Var_Brand As Boolean, ByVal Is_Var_Style As Boolean, ByVal Is_Var_Colour As Boolean,
                                                ByVal Is_Var_Size As Boolean, ByVal Is_Var_Design As Boolean, ByVal Is_Var_Gender As Boolean,
                                                ByVal Is_Var_Material As Boolean)

        MyRep.Add("Bill_No", "Bill_No", 0, True,  , , "L")
        MyRep.Add("Bill_Date", "Bill Date", 80, , "dd/MM/yyyy", , "L")
        MyRep.Add("Bill_Ref_No", "Bill No", 70, , , , "L")
        MyRep.Add("Bill_Item_Code", "Item Code", 0, True,  , , "L")
        MyRep.Add("Item_Id", "Item Id", 80, ,  , , "L")
        MyRep.Add("Item_Name", "Item Name", 300, , , , "L", True)

        ' Variant columns appear only for HyperMarket or Apparel, and then each one only when its
        ' own flag is True. For every other business type the seven flags have no effect.
        If Mod_Build_Setup.Installed_Business_Type = Relax_Business_Type.HyperMarket Or Mod_Build_Setup.Installed_Business_Type = Relax_Business_Type.Apparel Then
            If Is_Var_Brand = True Then MyRep.Add("Var_Brand_Name", "Brand", 100, , , , "L")
            If Is_Var_Style = True Then MyRep.Add("Var_Style_Name", "Style", 100, , , , "L")
            If Is_Var_Design = True Then MyRep.Add("Var_Design_Code", "Design", 100, , , , "L")
            If Is_Var_Colour = True Then MyRep.Add("Var_Colour_Name", "Colour", 100, , , , "L")
            If Is_Var_Size = True Then MyRep.Add("Var_Size_Name", "Size", 100, , , , "L")
            If Is_Var_Gender = True Then MyRep.Add("Var_Gender_Name", "Gender", 100, , , , "L")
            If Is_Var_Material = True Then MyRep.Add("Var_Material_Name", "Material", 100, , , , "L")
        End If

        MyRep.Add("Bill_Qty", "Qty", 100, , , "Sum", "R")
        ' Only these five business types get the Uom column, placed right after Qty.
        If Mod_Build_Setup.Installed_Business_Type = Relax_Business_Type.Super_Market Or Mod_Build_Setup.Installed_Business_Type = Relax_Business_Type.Departmental _
            Or Mod_Build_Setup.Installed_Business_Type = Relax_Business_Type.HyperMarket Or Mod_Build_Setup.Installed_Business_Type = Relax_Business_Type.Rice _
            Or Mod_Build_Setup.Installed_Business_Type = Relax_Business_Type.Oil Then

            MyRep.Add("Uom_Name", "Uom Name", 120, , , , "L")

        End If

        ' Restaurant-type businesses get one summed column per order name, and the caption drops
        ' "Qty_". A key such as Qty_Parcel shows as Parcel, and a name without that text keeps it.
        ' An empty array adds nothing. Nothing would fail on Length, but only for these three
        ' types.
        If Mod_Build_Setup.Installed_Business_Type = Relax_Business_Type.FoodCourt Or Mod_Build_Setup.Installed_Business_Type = Relax_Business_Type.Bar_N_Restaurant _
            Or Mod_Build_Setup.Installed_Business_Type = Relax_Business_Type.Restaurant Then

            For J As Integer = 0 To Order_Columns.Length - 1
                Dim Tmp = ""
                Tmp = Order_Columns(J).Replace("Qty_", "")
                MyRep.Add(Order_Columns(J), Tmp, 100, , "#,##,##,###.00", "Sum", "R")

            Next
        End If

        MyRep.Add("Bill_Free_Qty", "Free Qty", 100, , , "Sum", "R")
        MyRep.Add("Bill_Selling", "Selling", 80, , "#,##,##,###.00", , "R")
        MyRep.Add("Bill_Mrp", "MRP", 80, , "#,##,##,###.00", , "R")
        MyRep.Add("Bill_Net_Amt", "Item Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Basic_Amt", "Basic Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Item_Disc_Perc", "Item Disc %", 80, , "#,##,##,###.00", , "R")
        MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")

        MyRep.Add("Bill_Item_Disc2_Perc", "Item Offer %", 80, , "#,##,##,###.00", , "R")
        MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, , "#,##,##,###.00", "Sum", "R")

        MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, , "#,##,##,###.00", "Sum", "R")

        ' Exchange is always added so the key exists for every business type. Only MetalShop gives
        ' it width 100; the others add it with width 0 and the fourth argument set.
        If Mod_Build_Setup.Installed_Business_Type = Relax_Business_Type.MetalShop Then
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        Else
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R")
        End If
        MyRep.Add("Bill_Vat_Perc", "Tax %", 80, , "#,##,##,###.00", , "R")
        MyRep.Add("GST", "GST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("SGST", "SGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("CGST", "CGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("IGST", "IGST Amount", 100, , "#,##,##,###.00", "Sum", "R")

        MyRep.Add("Bill_Cess_Amt", "Cess Amt", 70, , "#,##,##,###.00", "Sum", "R")



        MyRep.Add("Bill_AddlCess_Amt", "AddlCess Amt", 70, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Void_Qty", "Void Qty", 80, , , "Sum", "R")
        MyRep.Add("Void_Amt", "Void Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Profit_Perc", "Profit %", 80, , "#,##,##,###.00", , "R")

        MyRep.Add("Pl_code", "Pl_Code", 0, True,  , , "L")
        MyRep.Add("Pl_Name", "Price Level", 120, , , , "L")

        MyRep.Add("Off_Head_Name", "Offer Name", 120, , , , "L")


        MyRep.Add("Bill_Time", "Bill Time", 130, , "dd/MM/yyyy HH:mm:ss", , "L")



        MyRep.Add("Ctr_Code", "Ctr", 60, , , , "L")

        ' Json works as a request flag. A non-empty value on entry is replaced by the exported
        ' column definitions, while an empty string comes back empty.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json

    End Sub

    ''' <summary>
    ''' Declared with no return type, so under Option Strict Off it returns an Object holding the
    ''' SQL string. It produces one row per bill date, collection counter and collection user.
    ''' </summary>
    Public Function Get_Report_Sales_BillWise_Collection_CtrUser_Query(ByVal TmpSqlTable As String, ByVal Order_List As String, ByVal Tend_List As String,
                                                         ByVal Drill_Down_Report_Book_Type As Integer, ByVal Profit_Report_Query As String, ByVal Drill_Down_Report_Query As String)

        Sql = "Select"
        ' Paym_Ctr and Paym_User are renamed Ctr_Code and User_Id to match the keys in the
        ' counter-and-user column layout.
        Sql += " Bill_Date, Paym_Ctr  As Ctr_Code, Paym_User as User_Id, Sum(Bill_Net_Amt) as Bill_Net_Amt"
        ' This business-type test must stay the same as the one guarding the order columns in
        ' Set_Report_Sales_BillWise_Collection_CtrUser_Columns. Otherwise the report keys and the
        ' query columns fall out of step.
        If Mod_Build_Setup.Installed_Business_Type = Relax_Business_Type.FoodCourt Or Mod_Build_Setup.Installed_Business_Type = Relax_Business_Type.Bar_N_Restaurant _
           Or Mod_Build_Setup.Installed_Business_Type = Relax_Business_Type.Restaurant Then
            Sql += " , " & Order_List
        End If
        ' Tend_List is inserted as raw text for every business type. Because of the Group by,
        ' every expression in it, and in Order_List, must be an aggregate, or the statement is
        ' rejected.
        Sql += "," & Tend_List & ",Sum(Coupon_Excess) As Coupon_Excess"
        Sql += ", Sum(Bill_Basic_Amt) as Bill_Basic_Amt, Sum(Bill_Item_Disc_Amt) as Bill_Item_Disc_Amt, Sum(Bill_Item_Disc2_Amt) as Bill_Item_Disc2_Amt"
        Sql += ", Sum(Bill_Cash_Disc1_Amt) as Bill_Cash_Disc1_Amt, Sum(Bill_Cash_Disc2_Amt) as Bill_Cash_Disc2_Amt, Sum(Bill_Redeem_Dis_amt) as Bill_Redeem_Dis_amt"
        ' Matches the service-charge test in the column layout; change both together.
        If Mod_Build_Setup.Installed_Business_Type = Relax_Business_Type.Restaurant Or Mod_Build_Setup.Installed_Business_Type = Relax_Business_Type.WineShop Then
            Sql += ", Sum(Addl_Price_SrvChg_Amt) As Addl_Price_SrvChg_Amt"
        End If
        Sql += ", Sum(Bill_Cess_Amt) As Bill_Cess_Amt,Sum(Bill_AddlCess_Amt) as Bill_AddlCess_Amt"
        Sql += ", Sum(Bill_Packing_Amt) Bill_Packing_Amt, Sum(Bill_Freight_Amt)Bill_Freight_Amt"
        ' Bill_Vat_Amt is summed under the alias GST, which is the key both column layouts use for
        ' the tax total.
        Sql += ", Sum(Bill_Exchange_amt) as Bill_Exchange_amt, Sum(Bill_Vat_Amt) as GST,Sum(SGST) As SGST,Sum(CGST) As CGST,Sum(IGST) As IGST, Sum(Bill_Round_Off_Amt) as Bill_Round_Off_Amt, Sum(Bill_Profit_Amt) as Bill_Profit_Amt"
        ' Profit percentage is total profit divided by the summed Profit_Report_Query expression,
        ' which is inserted twice. Profit 250 on a base of 1000 gives 25. When the base sums to 0
        ' the divisor becomes 1, so profit 250 then reads as 25000 instead of raising a
        ' divide-by-zero error.
        Sql += ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(" & Profit_Report_Query & ") <> 0 then Sum(" & Profit_Report_Query & ") else 1 end as Bill_Profit_Perc"
        ' Counts the rows in each group that have a non-null Bill_No.
        Sql += ", Count(Bill_No) as Total_Bills"
        Sql += ", Sum(No_Of_Items) As No_Of_Items"
        Sql += " from " & TmpSqlTable

        ' A book type of 0 or less adds no filter. A positive value keeps only rows of that
        ' Bill_Book_Type.
        If Drill_Down_Report_Book_Type > 0 Then
            Sql += " Where Bill_Book_Type = " & Drill_Down_Report_Book_Type
        End If

        ' Grouping names the source columns Paym_Ctr and Paym_User rather than the Ctr_Code and
        ' User_Id aliases, because SQL Server does not accept select-list aliases in Group by.
        Sql += " Group by Bill_Date, Paym_Ctr, Paym_User"

        Return Sql

    End Function

    ''' <summary>
    ''' Lays out the counter-and-user collection report. Tender_Columns is looped for every business
    ''' type, so it must not be Nothing, while Order_Columns is read only for restaurant types.
    ''' </summary>
    Public Sub Set_Report_Sales_BillWise_Collection_CtrUser_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String, ByVal Order_Columns() As String, ByVal Tender_Columns() As String)

        MyRep.Add("Bill_Date", "Date", 80, , "dd/MM/yyyy", , "L")
        MyRep.Add("Ctr_Code", "Collection Counter", 130, , , , "L")
        MyRep.Add("User_Id", "Collection User", 130, , , , "L", True)
        MyRep.Add("Bill_Net_Amt", "Bill Amount", 125, , "#,##,##,###.00", "Sum", "R", , True)
        If Mod_Build_Setup.Installed_Business_Type = Relax_Business_Type.FoodCourt Or Mod_Build_Setup.Installed_Business_Type = Relax_Business_Type.Bar_N_Restaurant _
            Or Mod_Build_Setup.Installed_Business_Type = Relax_Business_Type.Restaurant Then
            For J As Integer = 0 To Order_Columns.Length - 1
                Dim Tmp = ""
                ' Order captions here drop "Order_", unlike the item-wise layout, which drops
                ' "Qty_". For example, Order_Delivery is shown as Delivery.
                Tmp = Order_Columns(J).Replace("Order_", "")
                MyRep.Add(Order_Columns(J), Tmp, 100, , "#,##,##,###.00", "Sum", "R")
            Next
        End If
        For J As Integer = 0 To Tender_Columns.Length - 1
            Dim Tmp = ""
            ' Tender captions drop "Tend_", so a key such as Tend_Card shows as Card.
            Tmp = Tender_Columns(J).Replace("Tend_", "")
            MyRep.Add(Tender_Columns(J), Tmp, 120, , "#,##,##,###.00", "Sum", "R")
        Next
        MyRep.Add("Coupon_Excess", "Excess Coupon", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Basic_Amt", "Basic Amount", 120, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, , "#,##,##,###.00", "Sum", "R")
        ' The query always selects Bill_Redeem_Dis_amt, so this column is always added. It gets
        ' width 100 only when the loyalty module is licensed.
        If Mod_License.Inst_Module_Loyalty = True Then
            MyRep.Add("Bill_Redeem_Dis_amt", "Redeem Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        Else
            MyRep.Add("Bill_Redeem_Dis_amt", "Redeem Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R")
        End If

        ' Same Restaurant or WineShop test as the query's Addl_Price_SrvChg_Amt sum, so the key
        ' and the data appear together.
        If Mod_Build_Setup.Installed_Business_Type = Relax_Business_Type.Restaurant Or Mod_Build_Setup.Installed_Business_Type = Relax_Business_Type.WineShop Then
            MyRep.Add("Addl_Price_SrvChg_Amt", "Addl Price SrvChg Amt", 150, , "#,##,##,###.00", "Sum", "R")
        End If
        MyRep.Add("Bill_Cess_Amt", "Cess Amt", 70, , "#,##,##,###.00", "Sum", "R")


        MyRep.Add("Bill_AddlCess_Amt", "AddlCess Amt", 70, , "#,##,##,###.00", "Sum", "R")

        MyRep.Add("Bill_Packing_Amt", "Packing Amt", 70, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Freight_Amt", "Freight Amt", 70, , "#,##,##,###.00", "Sum", "R")
        If Mod_Build_Setup.Installed_Business_Type = Relax_Business_Type.MetalShop Then
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        Else
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R")
        End If
        MyRep.Add("GST", "GST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("SGST", "SGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("CGST", "CGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("IGST", "IGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Round_Off_Amt", "Round Off", 70, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Profit_Perc", "Profit %", 80, , "#,##,##,###.00", , "R")
        ' Total_Bills and No_Of_Items are counts, yet they use the same two-decimal format as the
        ' amounts.
        MyRep.Add("Total_Bills", "Total Bills", 80, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("No_Of_Items", "Total Items", 90, , "#,##,##,###.00", "Sum", "R")
        ' Follows the same Json request-flag rule as the item-wise layout.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json

    End Sub

    ''' <summary>
    ''' Lists one row per bill with no Group by, so Order_Report_String and Report_String can be
    ''' plain column lists; both are inserted as raw text.
    ''' </summary>
    Public Function Get_Report_Sales_Collection_BillWise_Detail_Query(ByVal TmpSqlTable As String, ByVal Order_List As String, ByVal Tend_List As String,
                                                         ByVal Drill_Down_Report_Book_Type As Integer, ByVal Profit_Report_Query As String,
                                                         ByVal Drill_Down_Report_Query As String, ByVal Order_Report_String As String, ByVal Report_String As String)

        Sql = "Select"
        ' The payment counter and user are selected alongside the bill's own User_Id and Ctr_Code
        ' as separate columns.
        Sql += " Bill_No, Bill_Ref_No, Bill_Date, Bill_Net_Amt,Paym_Ctr,Paym_User,User_Id, Ctr_Code "
        If Mod_Build_Setup.Installed_Business_Type = Relax_Business_Type.FoodCourt Or Mod_Build_Setup.Installed_Business_Type = Relax_Business_Type.Bar_N_Restaurant _
           Or Mod_Build_Setup.Installed_Business_Type = Relax_Business_Type.Restaurant Then
            ' Restaurant types add the order columns, then Table_Id and Stew_Name, after the fixed
            ' bill columns.
            Sql += " , " & Order_Report_String
            Sql = Sql & ", Table_Id,Stew_Name"
        End If
        ' Report_String is placed between Bill_Paym_Type and Coupon_Excess, so it must be a
        ' comma-separated list without a leading or trailing comma.
        Sql += ",Bill_Cust_Code, Bill_Paym_Type ," & Report_String & ",Coupon_Excess"
        Sql += ", Bill_Basic_Amt, Bill_Item_Disc_Amt, Bill_Item_Disc2_Amt"
        Sql += ", Bill_Cash_Disc1_Perc, Bill_Cash_Disc1_Amt, Bill_Cash_Disc2_Perc, Bill_Cash_Disc2_Amt ,Bill_Note"
        If Mod_Build_Setup.Installed_Business_Type = Relax_Business_Type.Restaurant Or Mod_Build_Setup.Installed_Business_Type = Relax_Business_Type.WineShop Then
            Sql += ", Addl_Price_SrvChg_Amt"
        End If
        Sql += ", Bill_Cess_Amt,Bill_AddlCess_Amt As Bill_AddlCess_Amt"
        Sql += ", Bill_Packing_Amt,Bill_Freight_Amt"
        Sql += ", Bill_Redeem_Dis_amt, Bill_Exchange_amt,Bill_Vat_Amt as GST,SGST,CGST,IGST, Bill_Round_Off_Amt, Bill_Paym_SrvChrg_Amt, Cust_Id, Cust_Name"

        ' Delivery is Yes only when Deliv_Bill_No is above 0. Zero, negative and null values all
        ' fall to the else branch and show No.
        If Mod_Build_Setup.Installed_Business_Type = Relax_Business_Type.Super_Market Or Mod_Build_Setup.Installed_Business_Type = Relax_Business_Type.HyperMarket Or Mod_Build_Setup.Installed_Business_Type = Relax_Business_Type.Departmental Then
            Sql += ", Case when Deliv_Bill_No>0 then 'Yes' else 'No' End As Delivery"
        End If


        Sql += ", Bill_Profit_Amt, Bill_Profit_Perc, Bill_Total_Qty, Bill_Time"
        ' Isnull turns a missing price level into an empty string instead of null.
        Sql += ", Bill_Paym_Cash_Tender, Bill_Paym_Cash_Return, Isnull(Pl_Name,'') Pl_Name"
        ' Offline_Status is Yes only for exactly 1; any other value, or null, gives No.
        Sql += ", Case When Bill_Offline_Status=1 then 'Yes' else 'No' end Offline_Status"
        Sql += ", No_Of_Items"

        Sql += " from " & TmpSqlTable
        'This is the Main Condition for Bill_Wise Queries

        Sql += " Where Bill_Paym_Type<>'SU'"
        ' The SU exclusion always comes first. Drill_Down_Report_Query is appended after "And", so
        ' it must be a bare condition with no leading And or Where, and an empty string adds
        ' nothing.
        If Drill_Down_Report_Query <> String.Empty Then
            Sql += " And " & Drill_Down_Report_Query
        End If
        ' A positive book type adds the same Bill_Book_Type filter as the summary query; 0 or less
        ' leaves it out.
        If Drill_Down_Report_Book_Type > 0 Then
            Sql += " and "
            Sql += " Bill_Book_Type = " & Drill_Down_Report_Book_Type
        End If
        Return Sql
    End Function

End Module
