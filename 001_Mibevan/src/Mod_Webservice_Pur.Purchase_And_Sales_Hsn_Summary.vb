' Builds SQL text and column layouts for HSN-wise purchase and sales summary reports, plus a
' column layout for a sales annexure. Each Get_ function writes its query into the shared Sql
' variable and returns it. The caller runs that query and pairs it with the matching
' Set_..._Columns sub, whose column names must equal the aliases the query produces. The column
' subs only write JSON back when the caller passes a non-empty Json string. Both purchase queries
' use the same rule to decide whether each discount, freight or packing amount goes into the basic
' amount or into its own column.
Imports Bpartner.ModCommon_Variables
Imports System.Data.SqlClient
Imports Bpartner.Mod_WebService
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports ZendeNo

Partial Module Mod_Webservice_Pur

#Region "Report Purchase - Vendor Vise Bill Info"

    ''' <summary>
    ''' Registers the annexure columns on MyRep in the order listed. Each Add call passes the data
    ''' column name, a header caption, a width and a flag, and may add a format string, an aggregate
    ''' keyword such as "Sum" and a one-letter code such as "R". Cfg_Dist_Name_Display_Type does not
    ''' change the layout.
    ''' </summary>
    Public Sub Set_Report_Sales_Annexure_V3_Columns(ByRef MyRep As Bp_Report, ByRef Json As String, ByVal Cfg_Dist_Name_Display_Type As Integer)
        Dim Col_Name As String

        Col_Name = "Invoice_Date"
        ' Dates are shown as day/month/year, for example 05/03/2024.
        MyRep.Add(Col_Name, "Invoice Date", 100, False, "dd/MM/yyyy")
        Col_Name = "Invoice_Number"
        MyRep.Add(Col_Name, "Invoice Number", 120, False)

        Col_Name = "Bill_Paym_Type"
        MyRep.Add(Col_Name, "Paym Type", 80, False)

        Col_Name = "Customer_Billing_Name"
        MyRep.Add(Col_Name, "Customer Billing Name", 250, False)
        Col_Name = "Customer_Billing_GSTIN"
        MyRep.Add(Col_Name, "Customer Billing GSTIN", 150, False)
        Col_Name = "State"
        MyRep.Add(Col_Name, "State", 80, False)
        Col_Name = "Goods"
        MyRep.Add(Col_Name, "Goods", 100, False)
        Col_Name = "Item_Name"
        MyRep.Add(Col_Name, "Item Name", 250, False)
        Col_Name = "ITem_Gst_Hsn"
        MyRep.Add(Col_Name, "Hsn Code", 250, False)
        Col_Name = "Item_Quantity"
        MyRep.Add(Col_Name, "Item Quantity", 120, False, "", "", "R")
        Col_Name = "UOM"
        MyRep.Add(Col_Name, "UOM", 60, False)
        Col_Name = "ITem_Rate"
        MyRep.Add(Col_Name, "ITem Rate", 250, False, "#,##,##,###.00")
        Col_Name = "Net_Amt"
        MyRep.Add(Col_Name, "Net Amt", 110, False, "#,##,##,###.00")
        Col_Name = "Total_ITem_Discount"
        MyRep.Add(Col_Name, "Total ITem Discount", 120, False)
        Col_Name = "Item_Taxable_Value"
        MyRep.Add(Col_Name, "Item Taxable Value", 120, False, "#,##,##,###.00")

        Col_Name = "Cgst_Rate"
        MyRep.Add(Col_Name, "Cgst Rate", 120, False, "#,##,##,###.00")

        Col_Name = "bill_cgst_amt"
        ' Amount columns that pass "Sum" get a total, while rate columns such as Sgst_Rate pass an
        ' empty aggregate so percentages are not added up.
        MyRep.Add(Col_Name, "Cgst Amt", 120, False, "#,##,##,###.00", "Sum", "R")
        Col_Name = "Sgst_Rate"
        MyRep.Add(Col_Name, "Sgst Rate", 120, False, "#0.00", "", "R")
        Col_Name = "Bill_Sgst_Amt"
        MyRep.Add(Col_Name, "Sgst Amt", 120, False, "#,##,##,###.00", "Sum", "R")
        Col_Name = "IGST_RAte"
        MyRep.Add(Col_Name, "IGST RAte", 120, False, "#0.00", "", "R")
        Col_Name = "IGST_Amt"
        MyRep.Add(Col_Name, "IGST Amt", 120, False, "#0.00", "Sum", "R")

        Col_Name = "Cess_Rate"
        MyRep.Add(Col_Name, "Cess Rate", 120, False, "#,##,##,###.00")
        Col_Name = "Cess_Amount"
        MyRep.Add(Col_Name, "Cess Amount", 120, False, "#,##,##,###.00")
        Col_Name = "Claim_type"
        MyRep.Add(Col_Name, "Claim Type", 80, False)
        Col_Name = "CGST_ITC_Claim_Amt"
        MyRep.Add(Col_Name, "CGST ITC Claim Amt", 120, False, "#,##,##,###.00", "sum", "R")
        Col_Name = "SGsT_ITC_Claim_Amt"
        MyRep.Add(Col_Name, "SGST ITC Claim Amt", 100, False, "#,##,##,###.00", "Sum", "R")
        Col_Name = "IGST_ITC_Claim_Amt"
        MyRep.Add(Col_Name, "IGST ITC Claim Amt", 80, False, "#0.00", "", "R")
        Col_Name = "Cess_ITC_Claim_Amt"
        MyRep.Add(Col_Name, "Cess ITC Claim Amt", 80, False, "#,##,##,###.00", "Sum", "R")
        Col_Name = "Bill_Of_Supply"
        MyRep.Add(Col_Name, "Bill Of Supply", 120, False)
        Col_Name = "REverse_charge"
        MyRep.Add(Col_Name, "REverse charge", 100, False)

        Col_Name = "Nill_Rated"
        MyRep.Add(Col_Name, "Nill Rated", 100, False)
        Col_Name = "Original_date"
        MyRep.Add(Col_Name, "Original Date", 120, False, "dd/MM/yyyy")
        Col_Name = "Original_Number"
        MyRep.Add(Col_Name, "Original Number", 100, False)
        Col_Name = "SGSTIn"
        MyRep.Add(Col_Name, "SGSTIn", 150, False)
        Col_Name = "Advance_Payment"
        MyRep.Add(Col_Name, "Advance Payment", 150, False, "", "", "R")
        Col_Name = "Voucher_Number"
        MyRep.Add(Col_Name, "Voucher Number", 150, False, "", "", "R")
        Col_Name = "Adjusted_Amount"
        MyRep.Add(Col_Name, "Adjusted Amount", 150, False, "", "", "R")
        Col_Name = "Type_Of_Export"
        MyRep.Add(Col_Name, "Type Of Export", 120, False)
        Col_Name = "Shippng_Port_Code"
        MyRep.Add(Col_Name, "Shippng PortCode", 100, False)
        Col_Name = "Shipping_Bill_Number"
        MyRep.Add(Col_Name, "Shipping Bill Number", 100, False)
        Col_Name = "Shipping_Bill_date"
        MyRep.Add(Col_Name, "Shipping Bill date", 120, False)
        Col_Name = "Has_GstIDT"
        MyRep.Add(Col_Name, "Has GstIDT", 120, False)
        Col_Name = "MY_GSTIN"
        MyRep.Add(Col_Name, "MY GSTIN", 120, False)
        Col_Name = "Customer_Billing_Address"
        MyRep.Add(Col_Name, "Customer Billing Address", 250, False)
        Col_Name = "Customer_Billing_city"
        MyRep.Add(Col_Name, "Customer Billing City", 100, False)
        Col_Name = "Customer_Billing_State"
        MyRep.Add(Col_Name, "Customer Billing State", 120, False)
        Col_Name = "Documnet_Cancelled"
        MyRep.Add(Col_Name, "Document Cancelled", 120, False)
        ' Json is ByRef and also serves as a request flag: an empty string leaves it empty, and
        ' any other value is replaced with the exported column definitions.
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub

    ''' <summary>
    ''' Returns a two-level query. The inner select groups purchase detail lines by HSN, GST %, the
    ''' calc-config flags and the purchase type, because its CASE expressions depend on those values
    ''' outside an aggregate. The outer select then adds those partial rows together, giving one row
    ''' per HSN code and GST % pair. Cfg_Report_Date chooses which date column is filtered.
    ''' </summary>
    Public Function Get_Report_Purchase_Hsn_Summary(ByVal TmpSqlTable As String, ByVal Fromdt_Value As DateTime, ByVal TodtValue As DateTime, ByVal Sql_Where As String, _
                                               ByVal Def_Filter As String, ByVal Prop_Multiple_Company_Code As Integer _
                                   , ByVal Cfg_Dist_Name_Display_Type As Integer, ByVal Cfg_Report_Date As Integer)
        ' The outer select renames the discount, freight and packing totals to Disc_Amt,
        ' Freight_Amt and Packing_Amt. Set_Report_Purchase_Hsn_Summary_Columns uses these names.
        Sql = "select HSNCODE,Purc_Vat_Perc,Sum(qty) As Qty,Sum(purc_Basic_amt) As Purc_Basic_Amt,Sum(Gst_amt) As GST_Amt,"
        Sql += " Sum(sgst_amt) As SGST_Amt,Sum(cgst_amt) As CGST_Amt,Sum(Igst_amt) As IGST_Amt,"
        Sql += " Sum(cess_amt) As Cess_Amt,Sum(addl_cess_amt) As Addl_cess_Amt "
        Sql += ", Sum(Purc_Disc_Amt) as Disc_Amt"
        Sql += ", Sum(Purc_Freight_Amt) as Freight_Amt"
        Sql += ", Sum(Purc_Packing_Amt) as Packing_Amt"
        Sql += ", Sum(Net_Amt) as Net_Amt"
        Sql += " From ("
        Sql += " select Item_Gst_Hsn as HSNCODE"
        ' Free quantity is counted together with received quantity.
        Sql += ", Sum(Purc_Recd_Qty+Purc_Free_Qty) as Qty"
        Sql += ", Purc_Vat_Perc"
        ' The basic amount takes in only the adjustments whose token ("<<2>>", "<<18>>", "<<3>>",
        ' "<<6>>", "<<7>>") appears in the line's calc formula: discounts are subtracted and
        ' freight and packing are added. When Calc_formula is NULL, CHARINDEX returns NULL, so
        ' every CASE falls to 0 and the basic amount stays unadjusted. Example: basic 1000, item
        ' discount 50 with "<<2>>" and freight 20 with "<<6>>" give 1000 - 50 + 20 = 970, before
        ' any tax adjustment.
        Sql += ", sum(d.Purc_Basic_Amt) "
        Sql += "+ sum(case when charindex('<<2>>',Calc_formula) <> 0 then -D.Purc_Item_Disc_Amt else 0 end) "
        Sql += "+ sum(case when charindex('<<18>>',Calc_formula) <> 0 then -D.Purc_Item_Disc2_Amt else 0 end) "
        Sql += "+ sum(case when charindex('<<3>>',Calc_formula) <> 0 then -D.Purc_Cash_Disc1_Amt else 0 end) "
        Sql += "+ sum(case when charindex('<<6>>',Calc_formula) <> 0 then D.Purc_Freight_Amt else 0 end) "
        Sql += "+ sum(case when charindex('<<7>>',Calc_formula) <> 0 then D.Purc_Packing_Amt else 0 end) "
        ' When tax is part of the rate (Calc_PartOfRate <> 0) and is not added on top (Calc_AddTax
        ' = 0), the summed GST is subtracted so that the basic amount excludes tax. Continuing the
        ' example with GST 90 gives 970 - 90 = 880. This CASE sits outside SUM, which is why both
        ' flags appear in the inner GROUP BY.
        Sql += "+ case when Calc_PartOfRate <> 0 and Calc_AddTax = 0 then -sum(D.Purc_Vat_Amt) else 0 end as Purc_Basic_Amt "
        Sql += ",Sum(D.Purc_Vat_Amt) as GST_Amt"
        ' Purchase type 2 reports the whole GST as IGST, and any other type reports the SGST and
        ' CGST amounts instead. Purc_Type is in the GROUP BY so that each group has a single type.
        Sql += ",Case When Purc_type<>2 then Sum(Purc_Sgst_Amt) else 0 End as SGST_Amt"
        Sql += ",Case When Purc_type<>2 then Sum(Purc_cgst_Amt) else 0 End as CGST_Amt"
        Sql += ",Case When Purc_Type=2 then Sum(d.Purc_Vat_Amt)  Else 0 End as IGST_Amt"
        Sql += ",Sum(D.purc_cess_Amt) As Cess_Amt"
        Sql += ",Sum(D.Purc_Addlcess_Amt) As Addl_Cess_Amt"
        ' These are the complements of the basic-amount adjustments. ISNULL turns a missing
        ' formula into '' so that CHARINDEX returns 0, and the amount lands here. Each discount,
        ' freight and packing amount therefore goes either into Purc_Basic_Amt or into its own
        ' column, never into both.
        Sql += ",sum(case when charindex('<<2>>',isnull(Calc_formula,'')) = 0 then D.Purc_Item_Disc_Amt else 0 end)"
        Sql += " + sum(case when charindex('<<18>>',isnull(Calc_formula,'')) = 0 then D.Purc_Item_Disc2_Amt else 0 end)"
        Sql += "+ sum(case when charindex('<<3>>',isnull(Calc_formula,'')) = 0 then D.Purc_Cash_Disc1_Amt else 0 end) as Purc_Disc_Amt"
        Sql += ",sum(case when charindex('<<6>>',isnull(Calc_formula,'')) = 0 then D.Purc_Freight_Amt else 0 end) as Purc_Freight_Amt"
        Sql += ",sum(case when charindex('<<7>>',isnull(Calc_formula,'')) = 0 then D.Purc_Packing_Amt else 0 end) as Purc_Packing_Amt"
        Sql += ", Sum(d.Purc_Net_Amt) as Net_Amt"

        Sql += " From  Tran_purc_Dtl D "
        Sql += " Inner join Tran_Purc_Head H on H.Purc_No=D.Purc_No"
        ' calc_no = 4 sits in the ON clause so that purchase lines without a matching config row
        ' are kept, with NULL formula and flags, and are not dropped.
        Sql += " left outer join Mast_Calc_Config on Calc_Formula_no=Purc_Formula_Id and calc_no=4"
        Sql += " Inner join Mast_Item on Item_code=Purc_Item_code"

        ' When the two dates are equal, an equality test is used. Otherwise BETWEEN includes both
        ' end dates. Cfg_Report_Date = 1 filters on the supplier invoice date, and any other value
        ' filters on the purchase entry date.
        If Fromdt_Value <> TodtValue Then
            If Cfg_Report_Date = 1 Then
                Sql += " where Purc_Inv_Dt between '" & Sql_Date_Text(Fromdt_Value) & "' and '" & Sql_Date_Text(TodtValue) & "'"
            Else
                Sql += " where Purc_Date between '" & Sql_Date_Text(Fromdt_Value) & "' and '" & Sql_Date_Text(TodtValue) & "'"
            End If
        Else
            If Cfg_Report_Date = 1 Then
                Sql += " where Purc_Inv_Dt = '" & Sql_Date_Text(Fromdt_Value) & "'"
            Else
                Sql += " where Purc_Date = '" & Sql_Date_Text(Fromdt_Value) & "'"
            End If


        End If
        ' Only book type 1 rows with status 1 are summarised.
        Sql += " and Purc_Book_Type = 1 And Purc_Status=1"
        ' Get_MCL_Filt adds the company condition on H.Purc_Comp, joined with "and". It must stay
        ' after the WHERE clause and before the GROUP BY.
        Sql += Get_MCL_Filt("and", "H.Purc_Comp", Prop_Multiple_Company_Code)
        Sql += " Group by Item_Gst_Hsn,Purc_Vat_Perc,Calc_PartOfRate,Calc_AddTax,Purc_Type"
        ' The derived table alias j is required by SQL Server. Grouping again by HSNCODE and
        ' Purc_Vat_Perc merges the rows that were split by the calc flags and purchase type.
        Sql += " )j Group by HSNCODE,Purc_Vat_Perc"

        Return Sql
    End Function

    ''' <summary>
    ''' Columns for Get_Report_Purchase_Hsn_Summary. Every name must match an alias from that
    ''' query's outer select.
    ''' </summary>
    Public Sub Set_Report_Purchase_Hsn_Summary_Columns(ByRef MyRep As Bp_Report, ByRef Json As String, ByVal Cfg_Dist_Name_Display_Type As Integer)
        Dim Col_Name As String

        Col_Name = "HSNCODE"
        MyRep.Add(Col_Name, "Hsn Code", 120, False)
        Col_Name = "Qty"
        MyRep.Add(Col_Name, "Item Quantity", 120, False, "#,##,##,###.00", "Sum", "R")
        Col_Name = "Purc_Vat_Perc"
        MyRep.Add(Col_Name, "Gst %", 80, False)
        Col_Name = "Purc_Basic_Amt"
        MyRep.Add(Col_Name, "Basic Amt", 120, False, "#,##,##,###.00", "Sum", "R")
        Col_Name = "GST_Amt"
        MyRep.Add(Col_Name, "GST Amt", 120, False, "#,##,##,###.00", "Sum", "R")
        Col_Name = "SGST_Amt"
        MyRep.Add(Col_Name, "SGST Amt", 120, False, "#,##,##,###.00", "Sum", "R")
        Col_Name = "CGST_Amt"
        MyRep.Add(Col_Name, "CGST Amt", 120, False, "#,##,##,###.00", "Sum", "R")
        Col_Name = "IGST_Amt"
        MyRep.Add(Col_Name, "IGST Amt", 120, False, "#,##,##,###.00", "Sum", "R")

        Col_Name = "Cess_Amt"
        MyRep.Add(Col_Name, "Cess Amt", 120, False, "#,##,##,###.00", "Sum", "R")
        Col_Name = "Addl_Cess_Amt"
        MyRep.Add(Col_Name, "Addl Cess Amt", 120, False, "#,##,##,###.00", "Sum")
        ' The name is Disc_Amt here, not Purc_Disc_Amt, because the outer select of the summary
        ' query renames it. The same applies to Freight_Amt and Packing_Amt.
        Col_Name = "Disc_Amt"
        MyRep.Add(Col_Name, "Disc Amt", 120, False, "#,##,##,###.00", "Sum", "R")
        Col_Name = "Freight_Amt"
        MyRep.Add(Col_Name, "Freight Amt", 120, False, "#,##,##,###.00", "Sum", "R")
        Col_Name = "Packing_Amt"
        MyRep.Add(Col_Name, "Packing Amt", 120, False, "#,##,##,###.00", "Sum", "R")
        Col_Name = "Net_Amt"
        MyRep.Add(Col_Name, "Net Amt", 120, False, "#,##,##,###.00", "Sum", "R")
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub

    ''' <summary>
    ''' Returns a single-level query, one row per item, with the same amount rules as the HSN
    ''' summary. It is not collapsed further, so an item whose lines differ in GST %, calc flags or
    ''' purchase type shows up on more than one row. It keeps the inner column names, such as
    ''' Purc_Disc_Amt.
    ''' </summary>
    Public Function Get_Report_Purchase_HsnGrp_Summary(ByVal TmpSqlTable As String, ByVal Fromdt_Value As DateTime, ByVal TodtValue As DateTime, ByVal Sql_Where As String, _
                                              ByVal Def_Filter As String, ByVal Prop_Multiple_Company_Code As Integer _
                                  , ByVal Cfg_Dist_Name_Display_Type As Integer, ByVal Cfg_Report_Date As Integer)

        Sql = "select Item_code"
        Sql += ", Item_id"
        Sql += ", Item_Name"
        Sql += ", Item_Gst_Hsn as HSNCODE"
        Sql += ", Sum(Purc_Recd_Qty+Purc_Free_Qty) as Qty"
        Sql += ", Purc_Vat_Perc"
        Sql += ", sum(d.Purc_Basic_Amt) "
        Sql += "+ sum(case when charindex('<<2>>',Calc_formula) <> 0 then -D.Purc_Item_Disc_Amt else 0 end) "
        Sql += "+ sum(case when charindex('<<18>>',Calc_formula) <> 0 then -D.Purc_Item_Disc2_Amt else 0 end) "
        Sql += "+ sum(case when charindex('<<3>>',Calc_formula) <> 0 then -D.Purc_Cash_Disc1_Amt else 0 end) "
        Sql += "+ sum(case when charindex('<<6>>',Calc_formula) <> 0 then D.Purc_Freight_Amt else 0 end) "
        Sql += "+ sum(case when charindex('<<7>>',Calc_formula) <> 0 then D.Purc_Packing_Amt else 0 end) "
        Sql += "+ case when Calc_PartOfRate <> 0 and Calc_AddTax = 0 then -sum(D.Purc_Vat_Amt) else 0 end as Purc_Basic_Amt "
        Sql += ",Sum(D.Purc_Vat_Amt) as GST_Amt"
        Sql += ",Case When Purc_type<>2 then Sum(Purc_Sgst_Amt) else 0 End as SGST_Amt"
        Sql += ",Case When Purc_type<>2 then Sum(Purc_cgst_Amt) else 0 End as CGST_Amt"
        Sql += ",Case When Purc_Type=2 then Sum(d.Purc_Vat_Amt)  Else 0 End as IGST_Amt"
        Sql += ",Sum(D.purc_cess_Amt) As Cess_Amt"
        Sql += ",Sum(D.Purc_Addlcess_Amt) As Addl_Cess_Amt"
        Sql += ",sum(case when charindex('<<2>>',isnull(Calc_formula,'')) = 0 then D.Purc_Item_Disc_Amt else 0 end)"
        Sql += " + sum(case when charindex('<<18>>',isnull(Calc_formula,'')) = 0 then D.Purc_Item_Disc2_Amt else 0 end)"
        Sql += "+ sum(case when charindex('<<3>>',isnull(Calc_formula,'')) = 0 then D.Purc_Cash_Disc1_Amt else 0 end) as Purc_Disc_Amt"
        Sql += ",sum(case when charindex('<<6>>',isnull(Calc_formula,'')) = 0 then D.Purc_Freight_Amt else 0 end) as Purc_Freight_Amt"
        Sql += ",sum(case when charindex('<<7>>',isnull(Calc_formula,'')) = 0 then D.Purc_Packing_Amt else 0 end) as Purc_Packing_Amt"
        Sql += ", Sum(d.Purc_Net_Amt) as Net_Amt"

        Sql += " From  Tran_purc_Dtl D "
        Sql += " Inner join Tran_Purc_Head H on H.Purc_No=D.Purc_No"
        Sql += " left outer join Mast_Calc_Config on Calc_Formula_no=Purc_Formula_Id and calc_no=4"
        Sql += " Inner join Mast_Item on Item_code=Purc_Item_code"

        If Fromdt_Value <> TodtValue Then
            If Cfg_Report_Date = 1 Then
                Sql += " where Purc_Inv_Dt between '" & Sql_Date_Text(Fromdt_Value) & "' and '" & Sql_Date_Text(TodtValue) & "'"
            Else
                Sql += " where Purc_Date between '" & Sql_Date_Text(Fromdt_Value) & "' and '" & Sql_Date_Text(TodtValue) & "'"
            End If
        Else
            If Cfg_Report_Date = 1 Then
                Sql += " where Purc_Inv_Dt = '" & Sql_Date_Text(Fromdt_Value) & "'"
            Else
                Sql += " where Purc_Date = '" & Sql_Date_Text(Fromdt_Value) & "'"
            End If
        End If
        Sql += " and Purc_Book_Type = 1 And Purc_Status=1"
        Sql += Get_MCL_Filt("and", "H.Purc_Comp", Prop_Multiple_Company_Code)
        ' Purc_Item_code and Item_code are equal through the join. Grouping by the calc flags and
        ' Purc_Type is needed for the CASE expressions in the select list.
        Sql += " Group by Purc_Item_code,Item_id,Item_Name,Item_Gst_Hsn,Purc_Vat_Perc,Item_code,Calc_PartOfRate,Calc_AddTax,Purc_Type"
        Return Sql
    End Function

    ''' <summary>
    ''' Columns for Get_Report_Purchase_HsnGrp_Summary. Item_code is the only column added with the
    ''' flag argument set to True.
    ''' </summary>
    Public Sub Set_Report_Purchase_HsnGrp_Summary_Columns(ByRef MyRep As Bp_Report, ByRef Json As String, ByVal Cfg_Dist_Name_Display_Type As Integer)
        Dim Col_Name As String

        Col_Name = "Item_code"
        MyRep.Add(Col_Name, "Item_code", 80, True, "", "", "R")
        Col_Name = "Item_id"
        MyRep.Add(Col_Name, "Item Id", 100, False, "", "", "R")
        Col_Name = "Item_Name"
        MyRep.Add(Col_Name, "Item Name", 250, False)
        Col_Name = "HSNCODE"
        MyRep.Add(Col_Name, "Hsn Code", 120, False, "", "", "L", True, False, "", 0, True, 0.48)
        Col_Name = "Qty"
        MyRep.Add(Col_Name, "Item Quantity", 120, False, "#,##,##,###.00", "Sum", "R")
        Col_Name = "Purc_Vat_Perc"
        MyRep.Add(Col_Name, "Gst %", 80, False)
        Col_Name = "Purc_Basic_Amt"
        MyRep.Add(Col_Name, "Basic Amt", 120, False, "#,##,##,###.00", "Sum", "R")
        Col_Name = "GST_Amt"
        MyRep.Add(Col_Name, "GST Amt", 120, False, "#,##,##,###.00", "Sum", "R")
        Col_Name = "SGST_Amt"
        MyRep.Add(Col_Name, "SGST Amt", 120, False, "#,##,##,###.00", "Sum", "R")
        Col_Name = "CGST_Amt"
        MyRep.Add(Col_Name, "CGST Amt", 120, False, "#,##,##,###.00", "Sum", "R")
        Col_Name = "IGST_Amt"
        MyRep.Add(Col_Name, "IGST Amt", 120, False, "#,##,##,###.00", "Sum", "R")

        Col_Name = "Cess_Amt"
        MyRep.Add(Col_Name, "Cess Amt", 120, False, "#,##,##,###.00", "Sum", "R")
        Col_Name = "Addl_Cess_Amt"
        MyRep.Add(Col_Name, "Addl Cess Amt", 120, False, "#,##,##,###.00", "Sum")
        ' This query has no outer rename, so the discount, freight and packing columns keep their
        ' Purc_ prefixed names.
        Col_Name = "Purc_Disc_Amt"
        MyRep.Add(Col_Name, "Disc Amt", 120, False, "#,##,##,###.00", "Sum", "R")
        Col_Name = "Purc_Freight_Amt"
        MyRep.Add(Col_Name, "Freight Amt", 120, False, "#,##,##,###.00", "Sum", "R")
        Col_Name = "Purc_Packing_Amt"
        MyRep.Add(Col_Name, "Packing Amt", 120, False, "#,##,##,###.00", "Sum", "R")
        Col_Name = "Net_Amt"
        MyRep.Add(Col_Name, "Net Amt", 120, False, "#,##,##,###.00", "Sum", "R")
        If Json <> "" Then Json = MyRep.Export_Columns_2_Json()
    End Sub

    ''' <summary>
    ''' Returns the sales counterpart of the purchase HSN summary, also two-level and collapsed to
    ''' HSN code and GST %. Unlike the purchase version, it always filters on Bill_Date and skips
    ''' lines with zero billed quantity. It also handles the extra "&lt;&lt;19&gt;&gt;" cash
    ''' discount and has no freight, packing or cess columns.
    ''' </summary>
    Public Function Get_Report_Sales_Hsn_Summary(ByVal TmpSqlTable As String, ByVal Fromdt_Value As DateTime, ByVal TodtValue As DateTime, ByVal Sql_Where As String, _
                                               ByVal Def_Filter As String, ByVal Prop_Multiple_Company_Code As Integer _
                                   , ByVal Cfg_Dist_Name_Display_Type As Integer, ByVal Cfg_Report_Date As Integer)
        Sql = "select HsnCode,Bill_Vat_Perc,Sum(Qty) as Qty,sum(Bill_Basic_Amt) As Bill_Basic_Amt,sum(Gst_Amt) As GST_Amt,Sum(SGST_Amt) as SGST_Amt,"
        Sql += "sum(CGST_Amt) as CGST_Amt,sum(IGST_Amt) as IGST_Amt,Sum(Bill_Disc_Amt) as Disc_Amt,Sum(Bill_Net_Amt) as Net_Amt"
        Sql += " from ("
        Sql += " select Item_Gst_Hsn as HSNCODE"
        Sql += ", Sum(Bill_Qty+Bill_Free_Qty) as Qty"
        Sql += ", Bill_Vat_Perc"
        Sql += ", sum(d.Bill_Basic_Amt) "
        Sql += "+ sum(case when charindex('<<2>>',Calc_formula) <> 0 then -D.Bill_Item_Disc_Amt else 0 end)"
        Sql += "+ sum(case when charindex('<<3>>',Calc_formula) <> 0 then -D.Bill_Cash_Disc1_Amt else 0 end)"
        Sql += "+ sum(case when charindex('<<18>>',Calc_formula) <> 0 then -D.Bill_Item_Disc2_Amt else 0 end)"
        Sql += "+ sum(case when charindex('<<19>>',Calc_formula) <> 0 then -D.Bill_Cash_Disc2_Amt else 0 end)"
        ' Tax is removed from the basic amount whenever Calc_PartOfRate is non-zero, whatever
        ' Calc_AddTax is. Example: basic 500 with GST 60 included in the rate gives 500 - 60 =
        ' 440.
        Sql += "+ case when Calc_PartOfRate <> 0 then -sum(D.Bill_Vat_Amt) else 0 end as Bill_Basic_Amt "
        Sql += ",Sum(D.Bill_Vat_Amt) as GST_Amt"
        Sql += ",Case When Bill_type<>2 then Sum(Bill_Sgst_Amt) else 0 End as SGST_Amt"
        Sql += ",Case When Bill_type<>2 then Sum(Bill_cgst_Amt) else 0 End as CGST_Amt"
        Sql += ",Case When Bill_Type=2 then Sum(d.Bill_Vat_Amt)  Else 0 End as IGST_Amt"
        ' This mirrors the basic-amount adjustments: a discount whose token is absent, or whose
        ' formula is NULL, is reported in Bill_Disc_Amt.
        Sql += ", sum(case when charindex('<<2>>',isnull(Calc_formula,'')) = 0 then D.Bill_Item_Disc_Amt else 0 end)"
        Sql += "+ sum(case when charindex('<<18>>',isnull(Calc_formula,'')) = 0 then D.Bill_Item_Disc2_Amt else 0 end)"
        Sql += "+ sum(case when charindex('<<3>>',isnull(Calc_formula,'')) = 0 then D.Bill_Cash_Disc1_Amt else 0 end)"
        Sql += "+ sum(case when charindex('<<19>>',isnull(Calc_formula,'')) = 0 then D.Bill_Cash_Disc2_Amt else 0 end) as Bill_Disc_Amt"
        Sql += ",sum(d.Bill_Net_Amt) as Bill_Net_Amt"
        Sql += " From  Tran_Sales_Dtl D "
        Sql += " Inner join Tran_sales_Head H on H.Bill_No=D.Bill_No"
        Sql += " left outer join Mast_Calc_Config on Calc_Formula_no=Bill_Formula_Id and calc_no=4"
        Sql += " Inner join Mast_Item on Item_code=Bill_Item_code"
        ' The WHERE clause ends with "And", so the date condition that follows is required to
        ' complete it.
        Sql += " Where Bill_Status=1 And Bill_Qty<>0 And"
        If Fromdt_Value <> TodtValue Then
            Sql += "  Bill_Date between '" & Sql_Date_Text(Fromdt_Value) & "' and '" & Sql_Date_Text(TodtValue) & "' "
        Else
            Sql += "  Bill_Date = '" & Sql_Date_Text(Fromdt_Value) & "' "
        End If
        Sql += " and Bill_Book_Type = 1"
        Sql += Get_MCL_Filt("and", "H.Bill_Comp", Prop_Multiple_Company_Code)
        ' Item_code is also grouped here, so the inner rows are per item. The outer query sums
        ' them up to HSN level.
        Sql += " Group by Item_Gst_Hsn,Bill_Vat_Perc,Item_code,Calc_PartOfRate,Calc_AddTax,Bill_Type"
        ' The outer grouping merges the item, flag and bill-type splits into one row for each HSN
        ' code and Bill_Vat_Perc pair.
        Sql += " )h Group by hsncode,Bill_vat_Perc"

        Return Sql
    End Function

#End Region
   
End Module
