' Builds the SQL text and the matching column layouts for two kinds of sales report. The first is
' a bill-wise customer shipping listing, read from the sales and customer tables. The second is a
' set of salesman commission summaries (overall, per month and per day), read from a temporary
' table of sales lines that the caller supplies. Each Get_..._Query function builds its statement
' in the Sql variable, which is declared outside these functions, and returns it. Each
' Set_..._Columns sub adds to the Bp_Report the fields that its paired query returns, so query
' aliases and Add field names must stay in step. The three salesman queries share one pattern: a
' Main subquery with totals per salesman, a left join adding special commission from Scom_Type and
' Scom_Value, and a left join to the Mast_Sales_Man_Comm slab whose amount range holds the total.
Option Strict Off
Option Explicit On

Imports ZendeNo

Partial Module Mod_WebService

    ''' <summary>
    ''' Returns one row per bill that has a non-zero customer code, filtered by bill date and by an
    ''' optional caller filter. For each contact field, the shipping address value is used when the
    ''' bill has one, and the customer master value otherwise.
    ''' </summary>
    Function Get_Report_Sales_BillWise_ShippingDtl_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal FromDt_Value As Date, ByVal ToDt_Value As Date, ByVal Def_Filter As String)


        ' The first assignment replaces whatever an earlier report left in Sql.
        Sql = "Select"
        Sql += " Bill_No, Bill_Ref_No, Bill_Date,Bill_Net_Amt "
        Sql += ",Bill_Cust_Code, Bill_Paym_Type,Cust_Id "
        ' Each Case falls back one column at a time, so a shipping record with a name but a null
        ' mobile still shows the customer's own mobile.
        Sql += ",Case when CustShip_Name is null then cust_Name else  CustShip_Name End As Cust_Name"
        Sql += ",Case when custship_Mobile is null then cust_Mobile else  custship_Mobile End As Mobile"
        Sql += ",Case when custship_Address_1 is null then cust_Address_1 else  custship_Address_1 End As Address_1"
        Sql += ",Case when custship_Address_2 is null then cust_Address_2 else  custship_Address_2 End As Address_2"
        Sql += ",Case when custship_Address_3 is null then cust_Address_3 else  custship_Address_3 End As Address_3"
        Sql += ",Case when custship_Place is null then cust_place else  custship_Place End As Place"
        Sql += ",Case when custship_city is null then cust_city else  custship_city End As city"
        Sql += ",Case when custship_pincode is null then cust_pincode else  custship_pincode End As pincode"
        Sql += " From Tran_sales_head With (nolock) "
        Sql += " Inner join masT_customer With (nolock) on cust_code=bill_cust_code"
        ' The first left join links the bill to its shipping code and the second links that code
        ' to the address record. A bill with no shipping row gets nulls from both and so shows the
        ' customer master address in every field.
        Sql += " Left outer join (select Bill_no as ship_bill_no,bill_ship_code from Tran_Sales_Head_ShipAdr With (nolock) )ship on ship_bill_no=Bill_No"
        Sql += " Left outer join (select * from Mast_Cust_ShipAdr With (nolock)) Addr on Addr.Custship_code=bill_ship_code"
        ' Bills with customer code 0 are left out.
        Sql += " where bill_cust_code<>0"

        ' Dates are written as eight-digit yyyyMMdd literals. When both dates are equal, a plain
        ' equality test is used instead of a between range.
        If FromDt_Value <> ToDt_Value Then
            Sql += " And Bill_Date between '" & Format(FromDt_Value, "yyyyMMdd") & "' and '" & Format(ToDt_Value, "yyyyMMdd") & "'"
        Else
            Sql += " And Bill_Date='" & Format(FromDt_Value, "yyyyMMdd") & "'"
        End If
        ' Def_Filter is appended as raw SQL after "And", so it must be a complete condition with
        ' no leading And or Where.
        If Def_Filter <> "" Then
            Sql += " And " & Def_Filter & ""
        End If

        Return Sql
    End Function

    ''' <summary>
    ''' Adds the shipping report fields; their names must match the aliases of
    ''' Get_Report_Sales_BillWise_ShippingDtl_Query. Json works as a flag: the column JSON is
    ''' written back only when the caller passes a non-empty string.
    ''' </summary>
    Sub Set_Report_Sales_BillWise_ShippingDtl_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("Bill_No", "Bill Number", 0, True, , , "")
        MyRep.Add("Bill_Ref_No", "BillNo", 70)
        MyRep.Add("Bill_Date", "Date", 80, , "dd/MM/yyyy", , , True)
        ' Bill_Net_Amt is the only column in this layout given the "Sum" argument.
        MyRep.Add("Bill_Net_Amt", "Bill Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Paym_Type", "Payment Type", 70, , , , "C")
        MyRep.Add("Cust_Id", "Id", 80)
        MyRep.Add("Cust_Name", "Name", 350, , , , , True)
        MyRep.Add("Mobile", "Mobile", 80)
        MyRep.Add("Address_1", "Address_1", 120)
        MyRep.Add("Address_2", "Address_2", 120)
        MyRep.Add("Address_3", "Address_3", 120)
        MyRep.Add("Place", "Place", 120)
        MyRep.Add("city", "City", 120)
        MyRep.Add("pincode", "PinCode", 80)

        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub

    ''' <summary>
    ''' Gives one row per salesman with total net amount, special commission, slab percentage and
    ''' commission amount. Cfg_Commission_Slab chooses between the plain percentage calculation and
    ''' the slab-type calculation.
    ''' </summary>
    Function Get_Report_Sales_ItemWise_SalesManSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Cfg_Commission_Slab As Integer)


        Sql = "Select"
        Sql += " Main.SalesMan_Code As SalesMan_Code, SalesMan_Name"
        Sql += ", Bill_Net_Amt"
        Sql += ", Sum(isnull(CommiAmt,0)) As Speical_Commission"
        ' With Cfg_Commission_Slab 0, Comm_Perc is the slab percentage and Comm_Amt is net ×
        ' percentage / 100 plus special commission: 50000 at 2 with 150 special gives 1000 + 150 =
        ' 1150. Otherwise Comm_Perc shows 0. A slab with Salesman_Comm_Type other than 0 adds its
        ' value as a fixed amount, so 500 + 150 gives 650, while a type 0 slab still uses the
        ' percentage formula.
        Sql += ", case when 0 = " & Cfg_Commission_Slab & " then isnull(SalesMan_Comm_Perc, 0) else 0 end Comm_Perc, case when 0 = " & Cfg_Commission_Slab & " or Salesman_Comm_Type=0 then Sum(Bill_Net_Amt * (isnull(SalesMan_Comm_Perc, 0)/100))+Sum(isnull(CommiAmt,0)) else Sum(isnull(SalesMan_Comm_Perc, 0))+Sum(isnull(CommiAmt,0)) end Comm_Amt"

        ' Main holds one row per salesman with the summed net amount, so the slab test below
        ' compares each salesman's total, not single bills.
        Sql += " from ("

        Sql += " Select"
        Sql += " SalesMan_Code, SalesMan_Name"

        Sql += ", Sum(Bill_Net_Amt) as Bill_Net_Amt"

        Sql += " from " & TmpSqlTable
        Sql += " where SalesMan_Code <> 0"

        ' A book type of 0 or less means every book type is included.
        If Drill_Down_Report_Book_Type > 0 Then Sql += " and Bill_Book_Type = " & Drill_Down_Report_Book_Type


        Sql += " Group by SalesMan_Code, SalesMan_Name"
        Sql += " ) Main"
        ' Jon holds special commission per salesman. The inner query groups by Scom_Type: type 0
        ' takes Scom_Value as a percent of net amount (1000 at 2 gives 20), and any other type
        ' multiplies quantity by Scom_Value (30 at 5 gives 150). The outer query then adds the
        ' types together, 170 in this example.
        Sql += " left outer join ( select Code ,Sum(SCommiAmt) as CommiAmt From ("
        Sql += "  Select salesMan_code As Code,Case when Scom_Type=0 then Sum((Bill_Net_Amt*Scom_Value)/100) else Sum(Bill_Qty*Scom_Value) End SCommiAmt "
        ' The book type filter used in Main is repeated here so special commission covers the same
        ' lines. Only codes above 0 are taken, so a salesman with a negative code gets a null
        ' CommiAmt, which shows as 0.
        Sql += " from " & TmpSqlTable & " where salesman_code>0" & If(Drill_Down_Report_Book_Type > 0, " and Bill_Book_Type = " & Drill_Down_Report_Book_Type, "") & " group by salesman_code,Scom_type"
        Sql += " )J Group By code) Jon on code=salesMan_code "

        '----- This is used for Clubbing Commission ------ '
        Sql += " left outer join (Select SalesMan_Code Com_SalesMan_Code, SalesMan_Start_Amt, SalesMan_End_Amt, SalesMan_Comm_Perc,Salesman_Comm_Type from Mast_Sales_Man_Comm) com on Com_SalesMan_Code = Salesman_Code"


        ' These are the slab join conditions; a null or 0 start or end amount leaves that side of
        ' the range open. With slabs 0–20000 and 20000–30000, a total of 25000 fails the first
        ' slab's upper bound and matches the second. When no slab matches, the percentage is null
        ' and isnull turns it into 0.
        Sql += " and Bill_Net_Amt >= Case when isnull(SalesMan_Start_Amt, 0) <> 0 then isnull(SalesMan_Start_Amt, 0) else Bill_Net_Amt end"
        Sql += " and Bill_Net_Amt <= Case when isnull(SalesMan_End_Amt, 0) <> 0 then isnull(SalesMan_End_Amt, 0) else Bill_Net_Amt end"

        ' Grouping on the slab fields keeps one row per matching slab, so if slab ranges overlap,
        ' a salesman appears once for each slab that matches.
        Sql += " Group by Main.SalesMan_Code, SalesMan_Name, Bill_Net_Amt,SalesMan_Comm_Perc,CommiAmt,Salesman_Comm_Type"

        Return Sql
    End Function
    ''' <summary>
    ''' Field names must match the aliases of Get_Report_Sales_ItemWise_SalesManSum_Query, including
    ''' the Speical_Commission spelling.
    ''' </summary>
    Sub Set_Report_Sales_ItemWise_SalesManSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("SalesMan_Code", "SMan_Code", 0, True, , , , True)
        MyRep.Add("SalesMan_Name", "Sales Man", 200, , , , , True)

        MyRep.Add("Bill_Net_Amt", "Item Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Speical_Commission", "Special Commission", 100, , "#,##,##,###.00", "Sum", "R")

        MyRep.Add("Comm_Perc", "Comisn %", 60, , "#,##,##,###.00", "Sum", "R")

        MyRep.Add("Comm_Amt", "Comisn Amt", 100, , "#,##,##,###.00", "Sum", "R")

        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub
    ''' <summary>
    ''' Uses the same commission logic as the salesman summary, but Main is grouped per salesman,
    ''' month and year, and also carries quantity, discount, tax, void and profit totals. When
    ''' Drill_Down_Report_Query is given, it is added as an extra condition to both Main and the
    ''' special commission subquery.
    ''' </summary>
    Function Get_Report_Sales_ItemWise_SalesManItemMonSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Cfg_Commission_Slab As Integer)


        ' Distinct removes rows that come out identical after the joins, for example when two
        ' matching slabs carry the same percentage and type.
        Sql = "Select Distinct "
        Sql += " SalesMan_Code, SalesMan_Name, Month_Bill_Date, Year_Bill_Date, Bill_Date"
        Sql += ",isnull(CommiAmt,0) As CommiAmt"
        ' This is the per-row form of the summary's formula; there is no Sum because each Main row
        ' is already one salesman-month.
        Sql += ", case when 0 = " & Cfg_Commission_Slab & " then isnull(SalesMan_Comm_Perc, 0) else 0 end Comm_Perc, case when 0 = " & Cfg_Commission_Slab & " or Salesman_Comm_Type=0 then Bill_Net_Amt * (isnull(SalesMan_Comm_Perc, 0)/100)+isnull(CommiAmt,0) else isnull(SalesMan_Comm_Perc, 0)+isnull(CommiAmt,0) end Comm_Amt"
        Sql += ", Bill_Qty"
        Sql += ", Bill_Free_Qty"
        Sql += ", Bill_Net_Amt"
        Sql += ", Bill_Basic_Amt"
        Sql += ", Bill_Item_Disc_Amt, Bill_Item_Disc2_Amt"
        Sql += ", Bill_Cash_Disc1_Amt, Bill_Cash_Disc2_Amt"
        Sql += ", Bill_Exchange_amt"
        Sql += ", GST"
        Sql += ", SGST"
        Sql += ", CGST"
        Sql += ", IGST"
        Sql += ", Bill_Void_Qty"
        Sql += ", Void_Amt"

        Sql += ", Bill_Cess_Amt,Bill_AddlCess_Amt As Bill_AddlCess_Amt"


        Sql += ", Bill_Taxable_Selling"
        Sql += ", Bill_Taxable_PurcAmt"
        Sql += ", Bill_Profit_Amt"
        Sql += ", Bill_Profit_Perc"
        Sql += " from ("

        Sql += " Select"
        ' min(Bill_Date) gives each month a real date for display (formatted "MMMM yyyy" in the
        ' column list), and the special commission join reads its month from it.
        Sql += " SalesMan_Code, SalesMan_Name, month(Bill_Date) Month_Bill_Date, year(Bill_Date) Year_Bill_Date, min(Bill_Date) Bill_Date"

        Sql += ", Sum(Bill_Qty) as Bill_Qty"
        Sql += ", Sum(Bill_Free_Qty) as Bill_Free_Qty"
        Sql += ", Sum(Bill_Net_Amt) as Bill_Net_Amt"
        Sql += ", Sum(Bill_Basic_Amt) as Bill_Basic_Amt"
        Sql += ", Sum(Bill_Item_Disc_Amt) as Bill_Item_Disc_Amt, Sum(Bill_Item_Disc2_Amt) as Bill_Item_Disc2_Amt"
        Sql += ", Sum(Bill_Cash_Disc1_Amt) as Bill_Cash_Disc1_Amt, Sum(Bill_Cash_Disc2_Amt) as Bill_Cash_Disc2_Amt"
        Sql += ", Sum(Bill_Exchange_amt) as Bill_Exchange_amt"
        Sql += ", Sum(GST) As GST"
        Sql += ", Sum(SGST) As SGST"
        Sql += ", Sum(CGST) As CGST"
        Sql += ", Sum(IGST) As IGST"
        Sql += ", Sum(Bill_Cess_Amt) As Bill_Cess_Amt"
        Sql += ", Sum(Bill_Cess_Rate) As Bill_AddlCess_Amt"
        Sql += ", Sum(Bill_Void_Qty) as Bill_Void_Qty"
        Sql += ", Sum(Bill_Void_Qty * Bill_Selling) Void_Amt"

        Sql += ", Sum(Bill_Taxable_Selling) as Bill_Taxable_Selling"
        Sql += ", Sum(Bill_Taxable_PurcAmt) as Bill_Taxable_PurcAmt"
        Sql += ", Sum(Bill_Profit_Amt) as Bill_Profit_Amt"
        ' Profit percent is profit over net amount less VAT: profit 300 on net 2360 with VAT 360
        ' gives 300 × 100 / 2000 = 15. A zero base is replaced by 1 to avoid dividing by zero, so
        ' the result is then profit × 100.
        Sql += ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(Bill_Net_Amt - Bill_Vat_Amt) <> 0 then Sum(Bill_Net_Amt - Bill_Vat_Amt) else 1 end as Bill_Profit_Perc"


        Sql += " from " & TmpSqlTable
        Sql += " where SalesMan_Code <> 0"

        ' Drill_Down_Report_Query is appended after "and", so it must be a bare condition.
        If Drill_Down_Report_Query <> String.Empty Then
            Sql += " and " & Drill_Down_Report_Query

        End If
        If Drill_Down_Report_Book_Type > 0 Then Sql += " and Bill_Book_Type = " & Drill_Down_Report_Book_Type


        Sql += " Group by SalesMan_Code, SalesMan_Name, month(Bill_Date), year(Bill_Date)"
        Sql += " ) Main"
        ' Computes special commission per salesman, month and year, using the same filters as Main
        ' so both cover the same lines.
        Sql += " Left Outer join (select Code ,Mon,Yr,Sum(SCommiAmt) as CommiAmt From ( Select salesMan_code As Code,month(bill_date) as Mon,year(bill_date) as Yr,Case when Scom_Type=0 then "
        Sql += " Sum((Bill_Net_Amt*Scom_Value)/100) else Sum(Bill_Qty*Scom_Value) End  SCommiAmt  from " & TmpSqlTable & " where salesman_code>0 " & If(Drill_Down_Report_Query <> String.Empty, " and " & Drill_Down_Report_Query, "") & If(Drill_Down_Report_Book_Type > 0, " and Bill_Book_Type = " & Drill_Down_Report_Book_Type, "")
        Sql += " Group by Salesman_code,Month(Bill_Date) ,Year(Bill_Date) ,Scom_Type)J Group by Code,Mon,Yr) Jon on code=salesMan_code "
        ' Month(Bill_Date) matches because Main's Bill_Date is the earliest date of its month
        ' group, so it always falls in that group's month.
        Sql += " And mon=Month(Bill_Date) And Yr=Year_Bill_Date"
        ' The slab is chosen on the salesman's monthly total, so the same salesman can fall into
        ' different slabs in different months.
        Sql += " left outer join (Select SalesMan_Code Com_SalesMan_Code, SalesMan_Start_Amt, SalesMan_End_Amt, SalesMan_Comm_Perc,Salesman_Comm_Type from Mast_Sales_Man_Comm) com on Com_SalesMan_Code = SalesMan_Code"
        Sql += " and Bill_Net_Amt >= Case when isnull(SalesMan_Start_Amt, 0) <> 0 then isnull(SalesMan_Start_Amt, 0) else Bill_Net_Amt end"
        Sql += " and Bill_Net_Amt <= Case when isnull(SalesMan_End_Amt, 0) <> 0 then isnull(SalesMan_End_Amt, 0) else Bill_Net_Amt end"
        Return Sql
    End Function
    ''' <summary>
    ''' Field names match the aliases of the monthly query; Bill_Date is shown as the month and year
    ''' name.
    ''' </summary>
    Sub Set_Report_Sales_ItemWise_SalesManItemMonSum_Columns(ByRef MyRep As Bp_Report, ByRef Json As String)
        MyRep.Add("SalesMan_Code", "SMan_Code", 0, True, , , , True)
        MyRep.Add("SalesMan_Name", "Sales Man", 200, , , , , True)

        MyRep.Add("Month_Bill_Date", "Month", 0, True, , , , True)
        MyRep.Add("Year_Bill_Date", "Year", 0, True, , , , True)
        MyRep.Add("Bill_Date", "Date", 110, , "MMMM yyyy", , , True)

        MyRep.Add("CommiAmt", "Special Commission", 100, , "#,##,##,###.00", "Sum", "R")

        MyRep.Add("Comm_Perc", "Comisn %", 60, , "#,##,##,###.00", "Sum", "R")

        MyRep.Add("Comm_Amt", "Comisn Amt", 100, , "#,##,##,###.00", "Sum", "R")

        MyRep.Add("Bill_Qty", "Qty", 100, , , "Sum", "R")
        MyRep.Add("Bill_Free_Qty", "Free Qty", 100, , , "Sum", "R")
        MyRep.Add("Bill_Net_Amt", "Item Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Basic_Amt", "Basic Amt", 100, , "#,##,##,###.00", "Sum", "R")


        MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, , "#,##,##,###.00", "Sum", "R")

        MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, , "#,##,##,###.00", "Sum", "R")


        ' The exchange discount column gets width 100 only for MetalShop. Other business types
        ' still add it, with 0 and True, so the field set is the same for every type.
        If Installed_Business_Type = Relax_Business_Type.MetalShop Then
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        Else
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R")
        End If

        MyRep.Add("GST", "GST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("SGST", "SGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("CGST", "CGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("IGST", "IGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cess_Amt", "Cess Amt", 70, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_AddlCess_Amt", "AddlCess Amt", 70, , "#,##,##,###.00", "Sum", "R")

        MyRep.Add("Bill_Void_Qty", "Void Qty", 80, , , "Sum", "R")
        MyRep.Add("Void_Amt", "Void Amt", 100, , "#,##,##,###.00", "Sum", "R")

        MyRep.Add("Bill_Taxable_Selling", "Selling Amt", 80, True, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Taxable_PurcAmt", "Purchase Amt", 80, True, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, , "#,##,##,###.00", "Sum", "R")
        ' Profit % is given no summary argument, unlike the amount columns.
        MyRep.Add("Bill_Profit_Perc", "Profit %", 80, , "#,##,##,###.00", , "R")

        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub
    ''' <summary>
    ''' This is the daily counterpart of the monthly query: Main and the special commission subquery
    ''' are grouped by Bill_Date itself, and slabs are tested against each salesman's daily total.
    ''' </summary>
    Function Get_Report_Sales_ItemWise_SalesManItemDailySum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Cfg_Commission_Slab As Integer)


        Sql = "Select Distinct "
        Sql += " SalesMan_Code, SalesMan_Name, Bill_Date"

        Sql += ",isnull(CommiAmt,0) As CommiAmt"

        ' As in the monthly query, with Cfg_Commission_Slab 0 the result is net × percent / 100
        ' plus special commission, computed per salesman-day row.
        Sql += ", case when 0 = " & Cfg_Commission_Slab & " then isnull(SalesMan_Comm_Perc, 0) else 0 end Comm_Perc, case when 0 = " & Cfg_Commission_Slab & " or Salesman_Comm_Type=0  then Bill_Net_Amt * (isnull(SalesMan_Comm_Perc, 0)/100)+isnull(CommiAmt,0) else isnull(SalesMan_Comm_Perc, 0)+isnull(CommiAmt,0) end Comm_Amt"
        Sql += ", Bill_Qty"
        Sql += ", Bill_Free_Qty"
        Sql += ", Bill_Net_Amt"
        Sql += ", Bill_Basic_Amt"
        Sql += ", Bill_Item_Disc_Amt, Bill_Item_Disc2_Amt"
        Sql += ", Bill_Cash_Disc1_Amt, Bill_Cash_Disc2_Amt"
        Sql += ", Bill_Exchange_amt"
        Sql += ", GST"
        Sql += ", SGST"
        Sql += ", CGST"
        Sql += ", IGST"
        Sql += ", Bill_Void_Qty"
        Sql += ", Void_Amt"

        Sql += ", Bill_Cess_Amt,Bill_AddlCess_Amt As Bill_AddlCess_Amt"


        Sql += ", Bill_Taxable_Selling"
        Sql += ", Bill_Taxable_PurcAmt"
        Sql += ", Bill_Profit_Amt"
        Sql += ", Bill_Profit_Perc"
        Sql += " from ("

        Sql += " Select"
        Sql += " SalesMan_Code, SalesMan_Name, Bill_Date"

        Sql += ", Sum(Bill_Qty) as Bill_Qty"
        Sql += ", Sum(Bill_Free_Qty) as Bill_Free_Qty"
        Sql += ", Sum(Bill_Net_Amt) as Bill_Net_Amt"
        Sql += ", Sum(Bill_Basic_Amt) as Bill_Basic_Amt"
        Sql += ", Sum(Bill_Item_Disc_Amt) as Bill_Item_Disc_Amt, Sum(Bill_Item_Disc2_Amt) as Bill_Item_Disc2_Amt"
        Sql += ", Sum(Bill_Cash_Disc1_Amt) as Bill_Cash_Disc1_Amt, Sum(Bill_Cash_Disc2_Amt) as Bill_Cash_Disc2_Amt"
        Sql += ", Sum(Bill_Exchange_amt) as Bill_Exchange_amt"
        Sql += ", Sum(GST) As GST"
        Sql += ", Sum(SGST) As SGST"
        Sql += ", Sum(CGST) As CGST"
        Sql += ", Sum(IGST) As IGST"
        Sql += ", Sum(Bill_Cess_Amt) As Bill_Cess_Amt"
        Sql += ", Sum(Bill_Cess_Rate) As Bill_AddlCess_Amt"
        Sql += ", Sum(Bill_Void_Qty) as Bill_Void_Qty"
        Sql += ", Sum(Bill_Void_Qty * Bill_Selling) Void_Amt"

        Sql += ", Sum(Bill_Taxable_Selling) as Bill_Taxable_Selling"
        Sql += ", Sum(Bill_Taxable_PurcAmt) as Bill_Taxable_PurcAmt"
        Sql += ", Sum(Bill_Profit_Amt) as Bill_Profit_Amt"
        ' Uses the same profit percent rule as the monthly query, with the same guard against a
        ' zero base.
        Sql += ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(Bill_Net_Amt - Bill_Vat_Amt) <> 0 then Sum(Bill_Net_Amt - Bill_Vat_Amt) else 1 end as Bill_Profit_Perc"


        Sql += " from " & TmpSqlTable
        Sql += " where SalesMan_Code <> 0"

        If Drill_Down_Report_Query <> String.Empty Then
            Sql += " and " & Drill_Down_Report_Query

        End If
        If Drill_Down_Report_Book_Type > 0 Then Sql += " and Bill_Book_Type = " & Drill_Down_Report_Book_Type


        Sql += " Group by SalesMan_Code, SalesMan_Name, Bill_Date"
        Sql += " ) Main"

        Sql += " left outer join (select Code ,BillDate,Sum(SCommiAmt) as CommiAmt From ( "
        Sql += " Select salesMan_code As Code,bill_date as BillDate,Case when Scom_Type=0 then Sum((Bill_Net_Amt*Scom_Value)/100) else Sum(Bill_Qty*Scom_Value) End "
        ' The join is on salesman and exact Bill_Date; positive salesman codes only, so other
        ' codes get a null CommiAmt, shown as 0.
        Sql += " SCommiAmt  from " & TmpSqlTable & " where salesman_code>0" & If(Drill_Down_Report_Query <> String.Empty, " and " & Drill_Down_Report_Query, "") & If(Drill_Down_Report_Book_Type > 0, " and Bill_Book_Type = " & Drill_Down_Report_Book_Type, "") & " Group By Salesman_code,Bill_Date,Scom_Type)J Group By Code,BillDate) Jon on code=salesMan_code "
        Sql += " And Bill_date=billdate"
        ' The slab is matched against the daily total, so one salesman may hit different slabs on
        ' different days.
        Sql += " left outer join (Select SalesMan_Code Com_SalesMan_Code, SalesMan_Start_Amt, SalesMan_End_Amt, SalesMan_Comm_Perc,Salesman_Comm_Type from Mast_Sales_Man_Comm) com on Com_SalesMan_Code = SalesMan_Code"
        Sql += " and Bill_Net_Amt >= Case when isnull(SalesMan_Start_Amt, 0) <> 0 then isnull(SalesMan_Start_Amt, 0) else Bill_Net_Amt end"
        Sql += " and Bill_Net_Amt <= Case when isnull(SalesMan_End_Amt, 0) <> 0 then isnull(SalesMan_End_Amt, 0) else Bill_Net_Amt end"

        Return Sql
    End Function

End Module
