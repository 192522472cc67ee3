' Builds the SQL and the report column layouts for bill-wise sales reports split by payment
' tender: cheque, wallet, credit and card. Each query function adds clauses to the shared
' module-level Sql variable and returns it, reading rows from a temporary table whose name the
' caller supplies. Each column sub registers fields on a Bp_Report in display order, and can also
' export that layout as JSON. A query and its column sub work as a pair: every column name passed
' to MyRep.Add must match a name or alias in the matching SELECT, such as GST, which is
' Bill_Vat_Amt renamed. Two global settings change the layouts: Inst_Module_Loyalty and
' Installed_Business_Type.
Option Strict Off
Option Explicit On

Imports Mibevan.Global_Variables
Imports Mibevan.ModCommon_Variables
Imports Mibevan.Relax_support
Imports Mibevan.Relax_DataLayer
Imports Newtonsoft.Json
Imports Mibevan.Mod_EnumTypes
Imports Mibevan.Webservice_Cls
Partial Module Mod_WebService

#Region "Sales Report "

    ''' <summary>
    ''' The function has no As clause and Option Strict is Off, so it returns Object holding the SQL
    ''' string. It overwrites the shared Sql variable, so a caller must use the result before
    ''' another query builder runs. For example, TmpSqlTable "T1" with book type 2 gives "... from
    ''' T1 where Cheque &gt; 0 and Bill_Book_Type = 2". A book type of 0 or below adds no book
    ''' filter, so bills from every book type are kept.
    ''' </summary>
    Public Function Get_Report_Sales_BillWise_Chque_Query(TmpSqlTable As String, Drill_Down_Report_Book_Type As Integer)

        Sql = "Select"
        Sql = Sql & " Bill_No, Bill_Ref_No, Bill_Date, Bill_Net_Amt, Bill_Cust_Code"
        Sql = Sql & ", Cheque, ChqBankName, ChqDate, ChqNo"
        ' Bill_Vat_Amt is aliased as GST because the column sub registers that column under the
        ' key "GST".
        Sql = Sql & ", Bill_Basic_Amt, Bill_Item_Disc_Amt, Bill_Item_Disc2_Amt, Bill_Cash_Disc1_Perc, Bill_Cash_Disc1_Amt, Bill_Cash_Disc2_Perc, Bill_Cash_Disc2_Amt, Bill_Redeem_Dis_amt, Bill_Exchange_amt,Bill_Vat_Amt as GST,SGST,CGST,IGST"
        Sql = Sql & ", Bill_Round_Off_Amt, Bill_Paym_SrvChrg_Amt"
        Sql = Sql & ", Bill_Cess_Amt,Bill_AddlCess_Amt"
        Sql = Sql & ", Bill_Packing_Amt, Bill_Freight_Amt"
        Sql = Sql & ", Cust_Id, Cust_Name"
        Sql = Sql & ", Bill_Profit_Amt, Bill_Profit_Perc, Bill_Total_Qty, Bill_Time"
        Sql = Sql & ", User_Id, Ctr_Code"
        ' The table name is joined into the text unchanged, so it must already be a valid table
        ' reference.
        Sql = Sql & " from " & TmpSqlTable
        ' Only bills with a positive cheque amount are kept; rows with a zero or negative cheque
        ' amount are left out.
        Sql = Sql & " where Cheque > 0"
        If Drill_Down_Report_Book_Type > 0 Then
            Sql = Sql & " and Bill_Book_Type = " & Drill_Down_Report_Book_Type
        End If

        Return Sql

    End Function

    ''' <summary>
    ''' MyRep and Json are both ByRef. Columns are added in the order they will appear, and each
    ''' name must exist in the SELECT built by Get_Report_Sales_BillWise_Chque_Query. Amount columns
    ''' share the "#,##,##,###.00" format and pass "Sum".
    ''' </summary>
    Public Sub Set_Report_Sales_BillWise_cheque_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        ' Bill_No is added with width 0 and the flag True, while Bill_Ref_No follows as the
        ' visible bill number.
        MyRep.Add("Bill_No", "Bill Number", 0, True, , , "")
        MyRep.Add("Bill_Ref_No", "BillNo", 70)
        MyRep.Add("Bill_Date", "Date", 80, , "dd/MM/yyyy", , "L", True)
        MyRep.Add("Bill_Net_Amt", "Bill Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Cheque", "Cheque Amount", 120, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("ChqBankName", "Bank Name", 120)
        MyRep.Add("ChqDate", "Cheque Date", 80)
        MyRep.Add("ChqNo", "Cheque No", 70)
        MyRep.Add("Bill_Basic_Amt", "Basic Amount", 120, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cash_Disc1_Perc", "Cash Disc%", 70, , "#0.00", , "R")
        MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cash_Disc2_Perc", "Cash Offer%", 70, , "#0.00", , "R")
        MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, , "#,##,##,###.00", "Sum", "R")
        ' Both branches register Bill_Redeem_Dis_amt, so the column set is the same either way.
        ' Only the width (100 or 0) and the fourth argument change with the loyalty setting.
        If Inst_Module_Loyalty Then
            MyRep.Add("Bill_Redeem_Dis_amt", "Redeem Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        Else
            MyRep.Add("Bill_Redeem_Dis_amt", "Redeem Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R")
        End If
        ' Bill_Exchange_amt gets width 100 only when the installed business type is MetalShop.
        ' Otherwise it is still added, with width 0 and True.
        If Installed_Business_Type = Relax_Business_Type.MetalShop Then
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        Else
            MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#,##,##,###.00", "Sum", "R")
        End If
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
        ' Bill_Cust_Code comes last with width 0 and True. It stays in the layout because the
        ' query selects it.
        MyRep.Add("Bill_Cust_Code", "Cust_Code", 0, True)
        ' A non-empty Json on entry works as a request for the layout. Its incoming text is
        ' replaced by the exported columns, and an empty Json is returned unchanged.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json
    End Sub

    ''' <summary>
    ''' The temporary table is aliased D and inner-joined to Tran_Paym_Dtl on Bill_Paym_Tran_No,
    ''' then to MAst_Wallet. As a result, a bill appears once for each matching payment-detail row,
    ''' and bills with no matching wallet row are dropped.
    ''' </summary>
    Public Function Get_Report_Sales_BillWise_Wallet_Query(TmpSqlTable As String, Drill_Down_Report_Book_Type As Integer)

        Sql = "Select"
        Sql = Sql & " Bill_No, Bill_Ref_No, Bill_Date, Bill_Net_Amt, Bill_Cust_Code"
        Sql = Sql & ", Wallet,Wallet_Name As Description, Mobileno"
        Sql = Sql & ", Bill_Basic_Amt, Bill_Item_Disc_Amt, Bill_Item_Disc2_Amt, Bill_Cash_Disc1_Perc, Bill_Cash_Disc1_Amt, Bill_Cash_Disc2_Perc, Bill_Cash_Disc2_Amt, Bill_Redeem_Dis_amt, Bill_Exchange_amt,Bill_Vat_Amt as GST,SGST,CGST,IGST"
        ' These columns are qualified with D so they are read from the temporary table and not
        ' from the joined tables.
        Sql = Sql & ", Bill_Round_Off_Amt, D.Bill_Paym_SrvChrg_Amt"
        Sql = Sql & ", Bill_Cess_Amt,Bill_AddlCess_Amt"
        Sql = Sql & ", Bill_Packing_Amt, Bill_Freight_Amt"
        Sql = Sql & ", Cust_Id, Cust_Name"
        Sql = Sql & ", Bill_Profit_Amt, Bill_Profit_Perc, Bill_Total_Qty, Bill_Time"
        Sql = Sql & ", D.User_Id, D.Ctr_Code"
        Sql = Sql & " from " & TmpSqlTable
        ' The CASE maps ledger 10000012 to wallet_code 1; any other ledger matches the wallet_code
        ' equal to itself. For example, ledger 5 matches wallet 5 and ledger 10000012 matches
        ' wallet 1. The D alias is placed after the table name here, so TmpSqlTable must be a bare
        ' table name.
        Sql = Sql & " D Inner join Tran_Paym_Dtl Dtl on Dtl.Bill_Paym_Tran_No=D.Bill_Paym_Tran_No Inner join MAst_Wallet on Case When Bill_Paym_Ledger=10000012 then 1 else Bill_Paym_Ledger End =wallet_code "
        ' Only payment rows with tender type 14 are kept. Unlike the cheque query, this query does
        ' not test the bill's total for the tender.
        Sql = Sql & " where Bill_Paym_Tendertype=14"

        ' Bill_Book_Type is unqualified, so it resolves to whichever joined table carries that
        ' column.
        If Drill_Down_Report_Book_Type > 0 Then
            Sql = Sql & " and Bill_Book_Type = " & Drill_Down_Report_Book_Type
        End If

        Return Sql

    End Function

    ''' <summary>
    ''' The layout follows the cheque one, but Wallet, Description and Mobileno take the place of
    ''' the cheque fields. Description holds the Wallet_Name alias from
    ''' Get_Report_Sales_BillWise_Wallet_Query and is captioned "Bank Name".
    ''' </summary>
    Public Sub Set_Report_Sales_BillWise_Wallet_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)
        MyRep.Add("Bill_No", "Bill Number", 0, True, , , "")
        MyRep.Add("Bill_Ref_No", "BillNo", 70)
        MyRep.Add("Bill_Date", "Date", 80, , "dd/MM/yyyy", , "L", True)
        MyRep.Add("Bill_Net_Amt", "Bill Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Wallet", "Wallet Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Description", "Bank Name", 150)
        MyRep.Add("Mobileno", "Mobile No", 100)
        MyRep.Add("Bill_Basic_Amt", "Basic Amount", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cash_Disc1_Perc", "Cash Disc%", 70, , "#0.00", , "R")
        MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cash_Disc2_Perc", "Cash Offer%", 70, , "#0.00", , "R")
        MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, , "#,##,##,###.00", "Sum", "R")
        ' As in the cheque layout, the loyalty and MetalShop settings change only the width and
        ' flag, never whether the column is present.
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
        ' Json is exported only when a non-empty value was passed in.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json

    End Sub
    ''' <summary>
    ''' This query has no joins, so each qualifying row of the temporary table gives exactly one
    ''' report row. Credit replaces the tender-specific detail columns used in the other queries.
    ''' </summary>
    Public Function Get_Report_Sales_BillWise_Credit_Query(TmpSqlTable As String, Drill_Down_Report_Book_Type As Integer)

        Sql = "Select"
        Sql = Sql & " Bill_No, Bill_Ref_No, Bill_Date, Bill_Net_Amt, Bill_Cust_Code"
        Sql = Sql & ", Credit"
        Sql = Sql & ", Cust_Id, Cust_Name"
        Sql = Sql & ", Bill_Basic_Amt, Bill_Item_Disc_Amt, Bill_Item_Disc2_Amt, Bill_Cash_Disc1_Perc, Bill_Cash_Disc1_Amt, Bill_Cash_Disc2_Perc, Bill_Cash_Disc2_Amt, Bill_Redeem_Dis_amt, Bill_Exchange_amt, Bill_Vat_Amt as GST,SGST,CGST,IGST"
        Sql = Sql & ", Bill_Round_Off_Amt, Bill_Paym_SrvChrg_Amt"
        Sql = Sql & ", Bill_Cess_Amt,Bill_AddlCess_Amt"
        Sql = Sql & ", Bill_Packing_Amt, Bill_Freight_Amt"
        Sql = Sql & ", Bill_Profit_Amt, Bill_Profit_Perc, Bill_Total_Qty, Bill_Time"
        Sql = Sql & ", User_Id, Ctr_Code"
        Sql = Sql & " from " & TmpSqlTable
        ' Only bills with a positive Credit amount are kept; the book-type filter is added after
        ' this condition when the type is above 0.
        Sql = Sql & " where Credit > 0"
        If Drill_Down_Report_Book_Type > 0 Then
            Sql = Sql & " and Bill_Book_Type = " & Drill_Down_Report_Book_Type
        End If

        Return Sql

    End Function

    ''' <summary>
    ''' The customer columns Cust_Id and Cust_Name are placed right after Credit here, earlier than
    ''' in the cheque and wallet layouts, to match the order of this query's SELECT.
    ''' </summary>
    Public Sub Set_Report_Sales_BillWise_Credit_Columns(ByRef MyRep As ZendeNo.Bp_Report, ByRef Json As String)

        MyRep.Add("Bill_No", "Bill Number", 0, True, , , "")
        MyRep.Add("Bill_Ref_No", "BillNo", 70)
        MyRep.Add("Bill_Date", "Date", 80, , "dd/MM/yyyy", , "L", True)
        MyRep.Add("Bill_Net_Amt", "Bill Amount", 120, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Credit", "Credit Amount", 120, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Cust_Id", "Cust Id", 80)
        MyRep.Add("Cust_Name", "Cust Name", 200)
        MyRep.Add("Bill_Basic_Amt", "Basic Amount", 120, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cash_Disc1_Perc", "Cash Disc%", 70, , "#0.00", , "R")
        MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cash_Disc2_Perc", "Cash Offer%", 70, , "#0.00", , "R")
        MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, , "#,##,##,###.00", "Sum", "R")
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
        MyRep.Add("Bill_Paym_SrvChrg_Amt", "SrvChrg Amt", 70, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Cess_Amt", "Cess Amt", 70, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_AddlCess_Amt", "AddlCess Amt", 70, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Packing_Amt", "Packing Amt", 70, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Freight_Amt", "Freight Amt", 70, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Profit_Amt", "Profit Amt", 100, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Profit_Perc", "Profit %", 80, , "#,##,##,###.00", , "R")
        MyRep.Add("Bill_Total_Qty", "Total Qty", 80, , "#,##,##,###.00", "Sum", "R")
        MyRep.Add("Bill_Time", "Bill Time", 130, , "dd/MM/yyyy HH:mm:ss", , "L")

        MyRep.Add("User_Id", "User", 70)
        MyRep.Add("Ctr_Code", "Ctr Code", 70)
        MyRep.Add("Bill_Cust_Code", "Cust_Code", 0, True)
        ' As in the other layouts, JSON is produced only when the caller passes a non-empty Json.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json

    End Sub
    ''' <summary>
    ''' This query uses the same join shape as the wallet query, with MAst_Bank in place of
    ''' MAst_Wallet. Bank_Name is aliased as Description, and Cust_Mobile is also selected.
    ''' </summary>
    Public Function Get_Report_Sales_BillWise_Card_Query(TmpSqlTable As String, Drill_Down_Report_Book_Type As Integer)

        Sql = "Select"
        Sql = Sql & " Bill_No, Bill_Ref_No, Bill_Date, Bill_Net_Amt, Bill_Cust_Code"
        Sql = Sql & ", CreditCard,Bank_Name As Description, CardNo"
        Sql = Sql & ", Bill_Basic_Amt, Bill_Item_Disc_Amt, Bill_Item_Disc2_Amt, Bill_Cash_Disc1_Perc, Bill_Cash_Disc1_Amt, Bill_Cash_Disc2_Perc, Bill_Cash_Disc2_Amt, Bill_Redeem_Dis_amt, Bill_Exchange_amt, Bill_Vat_Amt as GST,SGST,CGST,IGST"
        Sql = Sql & ", Bill_Round_Off_Amt, D.Bill_Paym_SrvChrg_Amt"
        Sql = Sql & ", Bill_Cess_Amt,Bill_AddlCess_Amt"
        Sql = Sql & ", Bill_Packing_Amt, Bill_Freight_Amt"
        Sql = Sql & ", Cust_Id, Cust_Name, Cust_Mobile"
        Sql = Sql & ", Bill_Profit_Amt, Bill_Profit_Perc, Bill_Total_Qty, Bill_Time"
        Sql = Sql & ", D.User_Id, D.Ctr_Code"
        Sql = Sql & " from " & TmpSqlTable
        ' Ledger 10000008 is matched to Bank_code 1, and any other ledger to the Bank_code equal
        ' to itself. For example, ledger 3 matches bank 3. A bill with two card payment rows
        ' appears twice.
        Sql = Sql & " D Inner join Tran_Paym_Dtl Dtl on Dtl.Bill_Paym_Tran_No=D.Bill_Paym_Tran_No Inner join MAst_Bank on Case When Bill_Paym_Ledger=10000008 then 1 else Bill_Paym_Ledger End =Bank_code "
        ' Tender type 4 selects the payment rows; the trailing space is harmless because the
        ' book-type clause also starts with a space.
        Sql = Sql & " where Bill_Paym_Tendertype=4 "
        If Drill_Down_Report_Book_Type > 0 Then
            Sql = Sql & " and Bill_Book_Type = " & Drill_Down_Report_Book_Type
        End If

        Return Sql

    End Function

#End Region

End Module
