' Produces the column layouts and SQL text for bill-wise sales reports split by how a bill was
' settled: card, coupon, due balance or credit note. Each Get_..._Query function builds its SELECT
' in the shared Sql variable and returns it. Each query reads from a temporary table whose name
' the caller passes, so that table must already hold the selected columns when the query runs.
' Each Set_..._Columns sub registers columns on a Bp_Report under keys that must match the query's
' column names and aliases, and can hand the finished column list back as JSON through its Json
' argument.
Imports Newtonsoft.Json.Linq
Imports Newtonsoft.Json
Imports System.Net.Mail
Imports Bpartner.Webservice.ClothStore
Imports System.Security.Cryptography

Partial Module Mod_WebService

    ''' <summary>
    ''' Lays out the card-payment report. It matches the coupon and due layouts except for the card
    ''' amount, bank name and card number columns and the extra Cust_Mobile column, which only this
    ''' layout adds.
    ''' </summary>
    Public Sub Set_Report_Sales_BillWise_Card_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        ' Bill_No is registered with width 0 and the True flag. That is the same form the
        ' conditional lines below use for a switched-off column, so the bill number travels with
        ' each row without being shown.
        MyRep.Add("Bill_No", "Bill Number", 0, True, , , "")
        MyRep.Add("Bill_Ref_No", "BillNo", 70)
        MyRep.Add("Bill_Date", "Date", 80, , "dd/MM/yyyy", , , True)
        MyRep.Add("Bill_Net_Amt", "Bill Amount", 120, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("CreditCard", "C.Card Amount", 120, , "#,##,##,###.00", "Sum", "R")
        ' The key Description is shared with the coupon layout, where the query aliases
        ' Coupon_Name to it. Here it is captioned as the bank name instead.
        MyRep.Add("Description", "Bank Name", 150)
        MyRep.Add("CardNo", "C.Card No", 140)
        MyRep.Add("Bill_Basic_Amt", "Basic Amount", 120, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cash_Disc1_Perc", "Cash Disc%", 70, , "#0.00", , "R")
        MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cash_Disc2_Perc", "Cash Offer%", 70, , "#0.00", , "R")
        MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, , "#,##,##,###.00", "Sum", "R")
        ' Both branches add the same key, so the column set is identical whether or not the
        ' loyalty module is installed. When the module is absent, the column gets width 0 and the
        ' True flag instead of width 100.
        If Inst_Module_Loyalty = True Then MyRep.Add("Bill_Redeem_Dis_amt", "Redeem Disc Amt", 100, , "#,##,##,###.00", "Sum", "R") Else MyRep.Add("Bill_Redeem_Dis_amt", "Redeem Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R")
        ' Uses the same pattern as the redeem column: the exchange column is always present but
        ' only given a width of 100 when the installed business type is MetalShop.
        If Installed_Business_Type = Relax_Business_Type.MetalShop Then MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, , "#,##,##,###.00", "Sum", "R") Else MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("GST", "GST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("SGST", "SGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("CGST", "CGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("IGST", "IGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Paym_SrvChrg_Amt", "SrvChrg Amt", 70, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cess_Amt", "Cess Amt", 70, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_AddlCess_Amt", "AddlCess Amt", 70, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Packing_Amt", "Packing Amt", 70, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Freight_Amt", "Freight Amt", 70, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Cust_Id", "Cust Id", 80)
        MyRep.Add("Cust_Name", "Cust Name", 200)
        MyRep.Add("Cust_Mobile", "Cust Mobile", 150)
        MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Profit_Perc", "Profit %", 80, , "#,##,##,###.00", , "R")
        MyRep.Add("Bill_Total_Qty", "Total Qty", 80, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Time", "Bill Time", 130, , "dd/MM/yyyy HH:mm:ss", , "L")
        MyRep.Add("User_Id", "User", 70)
        MyRep.Add("Ctr_Code", "Ctr Code", 70)
        MyRep.Add("Bill_Cust_Code", "Cust_Code", 0, True)

        ' Json acts as a request flag. Any non-empty value passed in is overwritten with the
        ' exported column list, while an empty string or Nothing is left as it is and only MyRep
        ' is filled.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub

    ''' <summary>
    ''' Builds the coupon-settled bill query. The result lives in the shared Sql variable, so a
    ''' later call to another Get_ function replaces it. The function has no As clause and therefore
    ''' returns Object.
    ''' </summary>
    Public Function Get_Report_Sales_BillWise_Coupon_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer)
        Sql = "Select"
        Sql += " Bill_No, Bill_Ref_No, Bill_Date, Bill_Net_Amt, Bill_Cust_Code"
        ' Coupon_Name is aliased to Description so that it lands in the Description column
        ' registered by Set_Report_Sales_BillWise_Coupon_Columns.
        Sql += ", Coupon, Coupon_Name As Description, D.Coupon_Excess"
        ' Bill_Vat_Amt is renamed GST to match the GST column key used by every layout in this
        ' module.
        Sql += ", Bill_Basic_Amt, Bill_Item_Disc_Amt, Bill_Item_Disc2_Amt, Bill_Cash_Disc1_Perc, Bill_Cash_Disc1_Amt, Bill_Cash_Disc2_Perc, Bill_Cash_Disc2_Amt, Bill_Redeem_Dis_amt, Bill_Exchange_amt, Bill_Vat_Amt as GST,SGST,CGST,IGST"
        Sql += ", Bill_Round_Off_Amt, D.Bill_Paym_SrvChrg_Amt"
        Sql += ", Bill_Cess_Amt,Bill_AddlCess_Amt"
        Sql += ", Bill_Packing_Amt, Bill_Freight_Amt"
        Sql += ", Cust_Id, Cust_Name"
        Sql += ", Bill_Profit_Amt, Bill_Profit_Perc, Bill_Total_Qty, Bill_Time"
        ' These columns are prefixed with D so that they are read from the temporary table rather
        ' than from the joined payment or coupon tables.
        Sql += ", D.User_Id, D.Ctr_Code"
        Sql += " from " & TmpSqlTable & ""
        ' Each bill is joined to its payment lines, and each line is matched to a coupon by
        ' ledger. Ledger 10000007 is looked up as coupon code 1, while any other ledger, for
        ' example 12, is looked up as coupon code 12. A bill with two coupon payment lines
        ' produces two rows that repeat its bill-level amounts, so Sum totals on those columns
        ' count it twice. Payment lines with no matching coupon are dropped by the inner join.
        Sql += " D Inner join Tran_Paym_Dtl Dtl on Dtl.Bill_Paym_Tran_No=D.Bill_Paym_Tran_No Inner join MAst_Coupon on Case When Bill_Paym_Ledger=10000007 then 1 else Bill_Paym_Ledger End =Coupon_code "
        ' Only payment lines with tender type 5 are kept, so bills without such a line do not
        ' appear at all.
        Sql += " where Bill_Paym_Tendertype=5 "
        ' A book type of 3 appends " and Bill_Book_Type = 3". Zero or a negative value adds no
        ' filter, so every book type is listed.
        If Drill_Down_Report_Book_Type > 0 Then
            Sql += " and Bill_Book_Type = " & Drill_Down_Report_Book_Type
        End If
        Return Sql

    End Function

    ''' <summary>
    ''' Lays out the coupon report. It differs from the card layout in the Coupon, Description and
    ''' Coupon_Excess columns and in leaving out Cust_Mobile.
    ''' </summary>
    Public Sub Set_Report_Sales_BillWise_Coupon_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("Bill_No", "Bill Number", 0, True, , , "")
        MyRep.Add("Bill_Ref_No", "BillNo", 70)
        MyRep.Add("Bill_Date", "Date", 80, , "dd/MM/yyyy", , , True)
        MyRep.Add("Bill_Net_Amt", "Bill Amount", 120, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Coupon", "Coupon Amount", 120, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Description", "Coupon Name", 150)
        ' Coupon_Excess is read from the temporary table through the D prefix in the query and is
        ' totalled like the other amounts.
        MyRep.Add("Coupon_Excess", "Excess Coupon", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Basic_Amt", "Basic Amount", 120, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cash_Disc1_Perc", "Cash Disc%", 70, , "#0.00", , "R")
        MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cash_Disc2_Perc", "Cash Offer%", 70, , "#0.00", , "R")
        MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, , "#,##,##,###.00", "Sum", "R")
        If Inst_Module_Loyalty = True Then MyRep.Add("Bill_Redeem_Dis_amt", "Redeem Disc Amt", 100, , "#,##,##,###.00", "Sum", "R") Else MyRep.Add("Bill_Redeem_Dis_amt", "Redeem Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R")
        If Installed_Business_Type = Relax_Business_Type.MetalShop Then MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, , "#,##,##,###.00", "Sum", "R") Else MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("GST", "GST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("SGST", "SGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("CGST", "CGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("IGST", "IGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Paym_SrvChrg_Amt", "SrvChrg Amt", 70, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cess_Amt", "Cess Amt", 70, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_AddlCess_Amt", "AddlCess Amt", 70, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Packing_Amt", "Packing Amt", 70, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Freight_Amt", "Freight Amt", 70, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Cust_Id", "Cust Id", 80)
        MyRep.Add("Cust_Name", "Cust Name", 200)
        MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Profit_Perc", "Profit %", 80, , "#,##,##,###.00", , "R")
        MyRep.Add("Bill_Total_Qty", "Total Qty", 80, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Time", "Bill Time", 130, , "dd/MM/yyyy HH:mm:ss", , "L")
        MyRep.Add("User_Id", "User", 70)
        MyRep.Add("Ctr_Code", "Ctr Code", 70)
        MyRep.Add("Bill_Cust_Code", "Cust_Code", 0, True)

        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub

    ''' <summary>
    ''' Builds the due-balance query directly over the temporary table, with no joins. It yields one
    ''' row per row of that table and, like the other queries, leaves its text in the shared Sql
    ''' variable.
    ''' </summary>
    Public Function Get_Report_Sales_BillWise_Due_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer)
        Sql = "Select"
        Sql += " Bill_No, Bill_Ref_No, Bill_Date, Bill_Net_Amt, Bill_Cust_Code"
        Sql += ", DueBill"
        Sql += ", Bill_Basic_Amt, Bill_Item_Disc_Amt, Bill_Item_Disc2_Amt, Bill_Cash_Disc1_Perc, Bill_Cash_Disc1_Amt, Bill_Cash_Disc2_Perc, Bill_Cash_Disc2_Amt, Bill_Redeem_Dis_amt, Bill_Exchange_amt, Bill_Vat_Amt as GST,SGST,CGST,IGST"
        Sql += ", Bill_Round_Off_Amt, Bill_Paym_SrvChrg_Amt"
        Sql += ", Bill_Cess_Amt,Bill_AddlCess_Amt"
        Sql += ", Bill_Packing_Amt, Bill_Freight_Amt"
        Sql += ", Cust_Id, Cust_Name"
        Sql += ", Bill_Profit_Amt, Bill_Profit_Perc, Bill_Total_Qty, Bill_Time"
        Sql += ", User_Id, Ctr_Code"
        Sql += " from " & TmpSqlTable & ""
        ' Bills whose DueBill is zero or negative are excluded, so only bills with an outstanding
        ' amount are listed.
        Sql += " where DueBill > 0"
        If Drill_Down_Report_Book_Type > 0 Then
            Sql += " and Bill_Book_Type = " & Drill_Down_Report_Book_Type
        End If
        Return Sql

    End Function

    ''' <summary>
    ''' Lays out the due report. It shows DueBill next to the bill amount and otherwise repeats the
    ''' coupon layout's columns without the coupon fields.
    ''' </summary>
    Public Sub Set_Report_Sales_BillWise_Due_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("Bill_No", "Bill Number", 0, True, , , "")
        MyRep.Add("Bill_Ref_No", "BillNo", 70)
        MyRep.Add("Bill_Date", "Date", 80, , "dd/MM/yyyy", , , True)
        MyRep.Add("Bill_Net_Amt", "Bill Amount", 100, , "#,##,##,###.00", "Sum", "R")
        ' The key DueBill must match the column selected by Get_Report_Sales_BillWise_Due_Query
        ' for the amounts to fill in.
        MyRep.Add("DueBill", "Due Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Basic_Amt", "Basic Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cash_Disc1_Perc", "Cash Disc%", 70, , "#0.00", , "R")
        MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cash_Disc2_Perc", "Cash Offer%", 70, , "#0.00", , "R")
        MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, , "#,##,##,###.00", "Sum", "R")
        If Inst_Module_Loyalty = True Then MyRep.Add("Bill_Redeem_Dis_amt", "Redeem Disc Amt", 100, , "#,##,##,###.00", "Sum", "R") Else MyRep.Add("Bill_Redeem_Dis_amt", "Redeem Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R")
        If Installed_Business_Type = Relax_Business_Type.MetalShop Then MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, , "#,##,##,###.00", "Sum", "R") Else MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R")
        MyRep.Add("GST", "GST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("SGST", "SGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("CGST", "CGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("IGST", "IGST Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Paym_SrvChrg_Amt", "SrvChrg Amt", 70, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cess_Amt", "Cess Amt", 70, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_AddlCess_Amt", "AddlCess Amt", 70, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Packing_Amt", "Packing Amt", 70, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Freight_Amt", "Freight Amt", 70, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Cust_Id", "Cust Id", 80)
        MyRep.Add("Cust_Name", "Cust Name", 200)
        MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Profit_Perc", "Profit %", 80, , "#,##,##,###.00", , "R")
        MyRep.Add("Bill_Total_Qty", "Total Qty", 80, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Time", "Bill Time", 130, , "dd/MM/yyyy HH:mm:ss", , "L")
        MyRep.Add("User_Id", "User", 70)
        MyRep.Add("Ctr_Code", "Ctr Code", 70)
        MyRep.Add("Bill_Cust_Code", "Cust_Code", 0, True)
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub

    ''' <summary>
    ''' Builds the credit-note query, shaped like the due query but filtered on CreditNote. It reads
    ''' the temporary table without joins and returns the text held in the shared Sql variable.
    ''' </summary>
    Public Function Get_Report_Sales_BillWise_CreditNote_Query(ByVal TmpSqlTable As String, ByVal Drill_Down_Report_Book_Type As Integer)
        Sql = "Select"
        Sql += " Bill_No, Bill_Ref_No, Bill_Date, Bill_Net_Amt, Bill_Cust_Code"
        Sql += ", CreditNote"
        Sql += ", Bill_Basic_Amt, Bill_Item_Disc_Amt, Bill_Item_Disc2_Amt, Bill_Cash_Disc1_Perc, Bill_Cash_Disc1_Amt, Bill_Cash_Disc2_Perc, Bill_Cash_Disc2_Amt, Bill_Redeem_Dis_amt, Bill_Exchange_amt, Bill_Vat_Amt as GST,SGST,CGST,IGST"
        Sql += ", Bill_Round_Off_Amt, Bill_Paym_SrvChrg_Amt"
        Sql += ", Bill_Cess_Amt,Bill_AddlCess_Amt As Bill_AddlCess_Amt"
        Sql += ", Bill_Packing_Amt, Bill_Freight_Amt"
        Sql += ", Cust_Id, Cust_Name"
        Sql += ", Bill_Profit_Amt, Bill_Profit_Perc, Bill_Total_Qty, Bill_Time"
        Sql += ", User_Id, Ctr_Code"
        Sql += " from " & TmpSqlTable & ""
        ' Only bills with a positive CreditNote are returned. The book-type filter below then
        ' narrows the result in the same way as the other queries.
        Sql += " where CreditNote > 0"
        If Drill_Down_Report_Book_Type > 0 Then
            Sql += " and Bill_Book_Type = " & Drill_Down_Report_Book_Type
        End If
        Return Sql
    End Function

End Module
