' Builds SQL text for several bill-wise sales reports and registers the matching display columns
' on a Bp_Report. Get_..._Query functions assemble a SELECT in Sql and return it. Set_..._Columns
' subs call MyRep.Add once per output field. Where both exist for one report, each Add's first
' argument is an alias that the query returns. Most queries read a caller-supplied table and
' narrow it by a date range, a positive book type or a raw condition string; the loyalty
' redemption query reads base tables instead. Every columns sub replaces Json with the exported
' column list only when the caller passes a non-empty string in it.
Option Explicit On

Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports System.Drawing.Printing
Imports Newtonsoft.Json
Imports RawPrint
Imports System.Drawing.Imaging
Imports System.ServiceProcess
Imports System.Net.Sockets

Partial Module Mod_WebService

    ''' <summary>
    ''' Json serves as both a request flag and an output. An empty string stays empty, and any other
    ''' value is replaced by the exported column JSON, so a caller that wants the JSON must pass a
    ''' non-empty placeholder.
    ''' </summary>
    Public Sub Set_Report_Sales_BillWise_CreditNote_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("Bill_No", "Bill Number", 0, True, "", "", "", False, False, "", 0, False, , False, , )
        MyRep.Add("Bill_Ref_No", "BillNo", 70, , "", "", "L")
        MyRep.Add("Bill_Date", "Date", 80, , "dd/MM/yyyy", "", "L", True)
        MyRep.Add("Bill_Net_Amt", "Bill Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("CreditNote", "CreditNote Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Basic_Amt", "Basic Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cash_Disc1_Perc", "Cash Disc%", 70, , "#0.00", , "R")
        MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cash_Disc2_Perc", "Cash Offer%", 70, , "#0.00", , "R")
        MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        ' The redeem discount column is added in both branches, so the field is always in the
        ' layout. The loyalty module setting only chooses between width 100 and width 0 with the
        ' fourth argument True.
        If Mod_License.Inst_Module_Loyalty = True Then
            MyRep.Add("Bill_Redeem_Dis_amt", "Redeem Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        Else
            MyRep.Add("Bill_Redeem_Dis_amt", "Redeem Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R")
        End If
        ' This follows the loyalty pattern: only the MetalShop business type gets width 100 for
        ' the exchange column; every other type gets width 0 with the fourth argument True.
        If Mod_Build_Setup.Installed_Business_Type = Mod_EnumTypes.Relax_Business_Type.MetalShop Then
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        Else
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R")
        End If
        MyRep.Add("GST", "GST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("SGST", "SGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("CGST", "CGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("IGST", "IGST Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Paym_SrvChrg_Amt", "SrvChrg Amt", 70, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cess_Amt", "Cess Amt", 70, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_AddlCess_Amt", "AddlCess Amt", 70, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Packing_Amt", "Packing Amt", 70, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Freight_Amt", "Freight Amt", 70, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Cust_Id", "Cust Id", 80, , , "", "L")
        MyRep.Add("Cust_Name", "Cust Name", 200, , , "", "L")
        MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Profit_Perc", "Profit %", 80, False, "#,##,##,###.00", "", "R")
        MyRep.Add("Bill_Total_Qty", "Total Qty", 80, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Time", "Bill Time", 130, , "dd/MM/yyyy HH:mm:ss", "", "L")
        MyRep.Add("User_Id", "User", 70, , , , "L")
        MyRep.Add("Ctr_Code", "Ctr Code", 70, , , , "L")
        MyRep.Add("Bill_Cust_Code", "Cust_Code", 0, True, , , "L")
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub

    ''' <summary>
    ''' Groups the bills in the date range by customer and sums net amount and quantity per
    ''' customer. Sql is not a local variable, so every builder overwrites the same variable and
    ''' only the returned value should be kept. The function is declared without As, so callers
    ''' receive the string typed as Object.
    ''' </summary>
    Public Function Get_Report_Sales_BillWise_CustSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal DtpBillDt_Value As Date, ByVal DtpToDt_Value As Date)
        Sql = "Select"
        Sql = Sql & " Bill_Cust_code,Cust_id,Cust_Name,Cust_Mobile,Sum(Bill_Net_Amt) Total_Amount,Sum(Bill_Total_Qty) Total_Qty"
        Sql = Sql & ", Cust_Address_1,Cust_Address_2,Cust_Address_3"
        Sql = Sql & ", Cust_Place,Cust_Mobile"
        Sql = Sql & " From " & TmpSqlTable
        ' Different dates produce an inclusive BETWEEN, so a range from the 1st to the 31st
        ' includes both end days. Equal dates collapse to a single equality test.
        If DtpBillDt_Value <> DtpToDt_Value Then
            Sql = Sql & " where Bill_Date between '" & Sql_Date_Text(DtpBillDt_Value) & "' and '" & Sql_Date_Text(DtpToDt_Value) & "'"
        Else
            Sql = Sql & " where Bill_Date = '" & Sql_Date_Text(DtpBillDt_Value) & "'"
        End If
        ' A book type of 0 or less means no book filter. The clause can start with and because
        ' both date branches have already opened the WHERE.
        If Drill_Down_Report_Book_Type > 0 Then Sql = Sql & " and Bill_Book_Type = " & Drill_Down_Report_Book_Type
        ' Customer code 0 is excluded, so bills without a linked customer never reach this
        ' summary.
        Sql = Sql & " And Bill_Cust_Code<>0 "
        ' Every non-aggregated select column must appear in this list. A customer field added to
        ' the select without being added here makes SQL Server reject the query.
        Sql = Sql & " group by Bill_Cust_code,Cust_id,Cust_Name,"
        Sql = Sql & " Cust_Address_1,Cust_Address_2,Cust_Address_3,"
        Sql = Sql & " Cust_Place,Cust_Mobile"
        Return Sql
    End Function

    Public Sub Set_Report_Sales_BillWise_CustSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("Bill_Cust_code", "Cust_code", 0, True, , , "L")
        MyRep.Add("Cust_id", "Customer Id", 150, , , , "L")
        MyRep.Add("Cust_Name", "Customer Name", 250, , , , "L")
        MyRep.Add("Cust_Mobile", "Mobile", 120, , , , "L")
        MyRep.Add("Total_Amount", "Total Amount", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Total_Qty", "Total Qty", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Cust_Address_1", "Address1", 150, , , , "L")
        MyRep.Add("Cust_Address_2", "Address2", 150, , , , "L")
        MyRep.Add("Cust_Address_3", "Address3", 150, , , , "L")
        MyRep.Add("Cust_Place", "Place", 150, , , , "L")
        MyRep.Add("Cust_Mobile", "Mobile", 150, , , , "L")
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub

    ''' <summary>
    ''' Returns one row per bill of a linked customer, without aggregation, so totals can be traced
    ''' back to individual bill numbers.
    ''' </summary>
    Public Function Get_Report_Sales_BillWise_CustBillwise_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal FromDt_Value As Date, ByVal ToDt_Value As Date)
        Sql = "Select"
        Sql = Sql & " Bill_Cust_code,Cust_id,Cust_Name,Cust_Mobile,Bill_Ref_No,Bill_Date,Bill_Net_Amt,Bill_Total_Qty,Bill_Paym_Type"
        Sql = Sql & ", Cust_Address_1,Cust_Address_2,Cust_Address_3"
        Sql = Sql & ", Cust_Place,Cust_Mobile,Bill_no"
        Sql = Sql & " From " & TmpSqlTable
        ' A non-empty drill-down condition replaces the date range entirely and is inserted
        ' verbatim after where. The book and customer filters below still follow with and, so the
        ' condition must be a complete boolean expression.
        If (Drill_Down_Report_Query <> String.Empty) Then
            Sql = Sql & " where " & Drill_Down_Report_Query
        Else
            If FromDt_Value <> ToDt_Value Then
                Sql = Sql & " where Bill_Date between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
            Else
                Sql = Sql & " where Bill_Date = '" & Sql_Date_Text(FromDt_Value) & "'"
            End If
        End If

        If Drill_Down_Report_Book_Type > 0 Then Sql = Sql & " and Bill_Book_Type = " & Drill_Down_Report_Book_Type
        Sql = Sql & " And Bill_Cust_Code<>0"
        Return Sql
    End Function

    ''' <summary>
    ''' Bill_no is registered with width 0 and the fourth argument True. This keeps the internal
    ''' bill number in each row next to the displayed Bill_Ref_No.
    ''' </summary>
    Public Sub Set_Report_Sales_BillWise_Custbillwise_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("Bill_Cust_code", "Cust_code", 0, True, , , "L")
        MyRep.Add("Cust_id", "Customer Id", 150, , , , "L")
        MyRep.Add("Cust_Name", "Customer Name", 250, , , , "L")
        MyRep.Add("Cust_Mobile", "Mobile", 120, , , , "L")
        MyRep.Add("Bill_Ref_No", "Bill No", 80, , , , "L")
        MyRep.Add("Bill_Date", "Bill Date", 80, , "dd/MM/yyyy", , "L")
        MyRep.Add("Bill_Net_Amt", "Bill Amount", 130, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Total_Qty", "Billed Qty", 80, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Paym_Type", "Payment Type", 100, , , , "L")
        MyRep.Add("Cust_Address_1", "Address1", 150, , , , "L")
        MyRep.Add("Cust_Address_2", "Address2", 150, , , , "L")
        MyRep.Add("Cust_Address_3", "Address3", 150, , , , "L")
        MyRep.Add("Cust_Place", "Place", 150, , , , "L")
        MyRep.Add("Cust_Mobile", "Mobile", 150, , , , "L")
        MyRep.Add("Bill_no", "Bill No", 0, True, , , "L")
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub

    ''' <summary>
    ''' Lists loyalty transactions of types 38 and 16 in the date range. Unlike the other builders,
    ''' it reads the loyalty detail, sales head, redemption and customer tables directly rather than
    ''' TmpSqlTable.
    ''' </summary>
    Public Function Get_Report_Sales_BillWise_CustLoyRedem_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal FromDt_Value As Date, ByVal ToDt_Value As Date)
        Sql = "Select"
        ' Multiplying by -1 flips the sign, so a stored point value of -50 is reported as 50
        ' Redeemed_Points.
        Sql = Sql & " Cust_Id,Cust_Name,Loyprg_Tran_Refno,LoyPrg_Tran_Dt,(Loyprg_Points)*-1 as Redeemed_Points"
        ' Each join condition also tests the transaction type, so for any row at most one of SH
        ' and r can match. Each CASE takes the label, user and counter from type 38's sales head
        ' or otherwise from the redemption record.
        Sql = Sql & ", case when Loyprg_Tran_Type = 38 then 'Loy Dis' else 'Loy Redeem' end LoyRedType"
        Sql = Sql & ", case when Loyprg_Tran_Type = 38 then SH.User_id else r.User_id end User_id"
        Sql = Sql & ", case when Loyprg_Tran_Type = 38 then SH.Ctr_code else r.Ctr_code end Ctr_code"
        Sql = Sql & ", Cust_Address_1,Cust_Address_2,Cust_Address_3"
        Sql = Sql & ", Cust_Place,Cust_Mobile"
        ' On SQL Server, With (nolock) reads without shared locks, so the results may include
        ' uncommitted rows.
        Sql = Sql & " From Tran_Loyaltyprg_Dtl With (nolock)"
        Sql = Sql & " left outer join Tran_Sales_Head SH With (nolock) on Loyprg_Tran_No=Bill_No And Loyprg_Tran_Type = 38"
        Sql = Sql & " left outer join Tran_LoyaltyPrg_Redeem r With (nolock) on LoyRed_No = Loyprg_Tran_No and LoyRed_LoyPrg_Code = LoyPrg_Code and Loyprg_Tran_Type = 16"
        ' The inner join drops any loyalty row whose customer code has no Mast_Customer record.
        Sql = Sql & " Inner Join Mast_Customer With (nolock) on Cust_Code=Loyprg_Cust_Code"
        Sql = Sql & " where "
        If FromDt_Value <> ToDt_Value Then
            Sql = Sql & " LoyPrg_Tran_Dt between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
        Else
            Sql = Sql & " LoyPrg_Tran_Dt = '" & Sql_Date_Text(FromDt_Value) & "'"
        End If
        Sql = Sql & " and Loyprg_Tran_Type in (38, 16)"
        Return Sql
    End Function

    Public Sub Set_Report_Sales_BillWise_Custloyredem_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("Cust_Id", "Customer Id", 150, , , , "L")
        MyRep.Add("Cust_Name", "Customer Name", 250, , , , "L")
        MyRep.Add("Loyprg_Tran_Refno", "Redeem No", 80, , , , "L")
        MyRep.Add("LoyPrg_Tran_Dt", "Redeemed Date", 80, , "dd/MM/yyyy", , "L")
        MyRep.Add("Redeemed_Points", "Redeemed Points", 100, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("LoyRedType", "Redemed Type", 100, , , , "L")
        MyRep.Add("User_id", "User id", 100, , , , "L")
        MyRep.Add("Ctr_code", "Ctr code", 100, , , , "L")
        MyRep.Add("Cust_Address_1", "Address1", 150, , , , "L")
        MyRep.Add("Cust_Address_2", "Address2", 150, , , , "L")
        MyRep.Add("Cust_Address_3", "Address3", 150, , , , "L")
        MyRep.Add("Cust_Place", "Place", 150, , , , "L")
        MyRep.Add("Cust_Mobile", "Mobile", 150, , , , "L")
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub

    ''' <summary>
    ''' Sums Bill_Net_Amt per salesman, skipping code 0, inside a derived table. The outer left join
    ''' then attaches the commission slab whose range contains that total.
    ''' </summary>
    Public Function Get_Report_Sales_BillWise_SalesmanSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Cfg_Commission_Slab As Integer)
        Sql = "Select"
        Sql = Sql & " SalesMan_Code, SalesMan_Name, Bill_Net_Amt"
        ' When Cfg_Commission_Slab is 0, Comm_Perc shows the slab percentage and Comm_Amt is total
        ' × perc / 100, so 50000 at 2 gives 1000. When it is non-zero, Comm_Perc is 0. Comm_Amt is
        ' then a percentage only for Salesman_Comm_Type 0 and otherwise the slab value itself, for
        ' example a flat 500. If no slab matches, the isnull fallbacks give 0 for both.
        Sql = Sql & ", case when 0 = " & Cfg_Commission_Slab & " then isnull(SalesMan_Comm_Perc, 0) else 0 end Comm_Perc, case when 0 = " & Cfg_Commission_Slab & " or Salesman_Comm_Type=0 then Bill_Net_Amt * (isnull(SalesMan_Comm_Perc, 0)/100) else isnull(SalesMan_Comm_Perc, 0) end Comm_Amt"
        Sql = Sql & " from ("
        Sql = Sql & " Select"
        Sql = Sql & " SalesMan_Code, SalesMan_Name, Sum(Bill_Net_Amt) as Bill_Net_Amt"
        Sql = Sql & " from " & TmpSqlTable
        Sql = Sql & " where SalesMan_Code <> 0"
        ' The book filter sits inside the aggregation, so slabs are matched against the total of
        ' the chosen book type only.
        If Drill_Down_Report_Book_Type > 0 Then Sql = Sql & " and Bill_Book_Type = " & Drill_Down_Report_Book_Type
        Sql = Sql & " Group by SalesMan_Code, SalesMan_Name"
        Sql = Sql & ") Main"
        Sql = Sql & " left outer join (Select SalesMan_Code Com_SalesMan_Code, SalesMan_Start_Amt, SalesMan_End_Amt, SalesMan_Comm_Perc,Salesman_Comm_Type from Mast_Sales_Man_Comm) com on Com_SalesMan_Code = SalesMan_Code"
        ' A zero or null bound is open, because the CASE then compares Bill_Net_Amt with itself. A
        ' slab from 10000 to 0 therefore accepts a total of 25000. If several slabs contain a
        ' total, that salesman appears once per matching slab.
        Sql = Sql & " and Bill_Net_Amt >= Case when isnull(SalesMan_Start_Amt, 0) <> 0 then isnull(SalesMan_Start_Amt, 0) else Bill_Net_Amt end"
        Sql = Sql & " and Bill_Net_Amt <= Case when isnull(SalesMan_End_Amt, 0) <> 0 then isnull(SalesMan_End_Amt, 0) else Bill_Net_Amt end"
        Return Sql
    End Function

    ''' <summary>
    ''' The code and name columns pass True as the eighth argument, and Bill_Net_Amt passes True as
    ''' the ninth; the other columns leave both at their defaults.
    ''' </summary>
    Public Sub Set_Report_Sales_BillWise_SalesmanSum_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("SalesMan_Code", "SMan_Code", 0, True, , , "L", True)
        MyRep.Add("SalesMan_Name", "Sales Man", 200, , , , "L", True)
        MyRep.Add("Bill_Net_Amt", "Bill Amount", 100, False, "#,##,##,###.00", "Sum", "R", , True)
        MyRep.Add("Comm_Perc", "Comisn %", 60, False, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Comm_Amt", "Comisn Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub
    ''' <summary>
    ''' This is the monthly form of the salesman summary. The derived table groups by salesman,
    ''' month and year and sums payment modes, discounts, taxes and profit. The outer query applies
    ''' the same slab join and commission rules to each monthly total.
    ''' </summary>
    Public Function Get_Report_Sales_BillWise_SalesManMonSum_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer, ByVal Drill_Down_Report_Query As String, ByVal Cfg_Commission_Slab As Integer)
        Sql = "Select"
        Sql = Sql & " SalesMan_Code, SalesMan_Name, Month_Bill_Date, Year_Bill_Date, Bill_Date, Bill_Net_Amt"
        Sql = Sql & ", case when 0 = " & Cfg_Commission_Slab & " then isnull(SalesMan_Comm_Perc, 0) else 0 end Comm_Perc, case when 0 = " & Cfg_Commission_Slab & " or Salesman_Comm_Type=0 then Bill_Net_Amt * (isnull(SalesMan_Comm_Perc, 0)/100) else isnull(SalesMan_Comm_Perc, 0) end Comm_Amt"
        Sql = Sql & ", Cash, Cheque, Credit, CreditCard, Coupon, DueBill, CreditNote, Coupon_Excess"
        Sql = Sql & ", Bill_Basic_Amt, Bill_Item_Disc_Amt, Bill_Item_Disc2_Amt, Bill_Cash_Disc1_Amt, Bill_Cash_Disc2_Amt, Bill_Redeem_Dis_amt, Bill_Exchange_amt, GST,SGST,CGST,IGST"
        Sql = Sql & ", Bill_Round_Off_Amt, Bill_Paym_SrvChrg_Amt"
        Sql = Sql & ", Bill_Cess_Amt,Bill_AddlCess_Amt As Bill_AddlCess_Amt"
        Sql = Sql & ", Bill_Profit_Amt"
        Sql = Sql & ", Bill_Profit_Perc"
        Sql = Sql & ", Total_Bills"
        Sql = Sql & " from ("
        Sql = Sql & " Select"
        ' Grouping on both month and year keeps the same month of different years apart.
        ' min(Bill_Date) gives each group a real date, namely the earliest bill date in that
        ' month.
        Sql = Sql & " SalesMan_Code, SalesMan_Name, month(Bill_Date) Month_Bill_Date, year(Bill_Date) Year_Bill_Date, min(Bill_Date) Bill_Date, Sum(Bill_Net_Amt) as Bill_Net_Amt"
        Sql = Sql & ", Sum(Cash) as Cash, Sum(Cheque) as Cheque, Sum(Credit) as Credit, Sum(CreditCard) as CreditCard, Sum(Coupon) as Coupon, Sum(DueBill) as DueBill, Sum(CreditNote) as CreditNote, Sum(Coupon_Excess) as Coupon_Excess"
        ' The GST column is the summed Bill_Vat_Amt, while SGST, CGST and IGST are summed from
        ' their own fields.
        Sql = Sql & ", Sum(Bill_Basic_Amt) as Bill_Basic_Amt, Sum(Bill_Item_Disc_Amt) as Bill_Item_Disc_Amt, Sum(Bill_Item_Disc2_Amt) as Bill_Item_Disc2_Amt, Sum(Bill_Cash_Disc1_Amt) as Bill_Cash_Disc1_Amt, Sum(Bill_Cash_Disc2_Amt) as Bill_Cash_Disc2_Amt, Sum(Bill_Redeem_Dis_amt) as Bill_Redeem_Dis_amt, Sum(Bill_Exchange_amt) as Bill_Exchange_amt, Sum(Bill_Vat_Amt) as GST,Sum(SGST) As SGST,Sum(CGST) As CGST,Sum(IGST) As IGST"
        Sql = Sql & ", Sum(Bill_Cess_Amt) As Bill_Cess_Amt,Sum(Bill_AddlCess_Amt) as Bill_AddlCess_Amt "
        Sql = Sql & ", Sum(Bill_Round_Off_Amt) as Bill_Round_Off_Amt, Sum(Bill_Paym_SrvChrg_Amt) as Bill_Paym_SrvChrg_Amt"
        Sql = Sql & ", Sum(Bill_Profit_Amt) as Bill_Profit_Amt"
        ' The profit percentage uses the pre-tax base: profit 1500 on net 11800 with tax 1800
        ' gives 1500 × 100 / 10000 = 15. A zero base divides by 1 instead, which yields profit ×
        ' 100 rather than a division error.
        Sql = Sql & ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(Bill_Net_Amt - Bill_Vat_Amt) <> 0 then Sum(Bill_Net_Amt - Bill_Vat_Amt) else 1 end as Bill_Profit_Perc"
        Sql = Sql & ", Count(Bill_No) as Total_Bills"
        Sql = Sql & " from " & TmpSqlTable
        Sql = Sql & " where SalesMan_Code <> 0"
        ' The drill-down condition is added inside the aggregation with and. It therefore narrows
        ' which bills form each monthly total before slabs are matched.
        If Drill_Down_Report_Query <> String.Empty Then Sql = Sql & " and " & Drill_Down_Report_Query
        If Drill_Down_Report_Book_Type > 0 Then Sql = Sql & " and Bill_Book_Type = " & Drill_Down_Report_Book_Type
        Sql = Sql & " Group by SalesMan_Code, SalesMan_Name, month(Bill_Date), year(Bill_Date)"
        Sql = Sql & ") Main"
        ' Slabs are compared with each monthly total, so one salesman can fall into different
        ' slabs in different months.
        Sql = Sql & " left outer join ( Select SalesMan_Code Com_SalesMan_Code, SalesMan_Start_Amt, SalesMan_End_Amt, SalesMan_Comm_Perc,Salesman_Comm_Type from Mast_Sales_Man_Comm) com on Com_SalesMan_Code = SalesMan_Code"
        Sql = Sql & " and Bill_Net_Amt >= Case when isnull(SalesMan_Start_Amt, 0) <> 0 then isnull(SalesMan_Start_Amt, 0) else Bill_Net_Amt end"
        Sql = Sql & " and Bill_Net_Amt <= Case when isnull(SalesMan_End_Amt, 0) <> 0 then isnull(SalesMan_End_Amt, 0) else Bill_Net_Amt end"
        Return Sql
    End Function

End Module
