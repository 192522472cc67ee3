' Builds purchase report tables on SQL Server by assembling a SELECT ... INTO statement as text
' and running it through Con, with one row per purchase bill (Generate_Report_Purchase_Billwise)
' or one row per purchase detail line (Generate_Report_Purchase_Itemwise). Each generator first
' drops any user table with the target name and then recreates it from scratch. The caller reads
' the result from the table named in TmpSqlTable, which is filled with a till-based default when
' it is passed empty. Both generators return an empty string on success or the exception message
' on failure, so callers test the returned text rather than catch errors. Get_TreeNode_Child is a
' separate recursive helper that renders a TreeNode's descendants as JSON-like text.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data.SqlClient
Imports System.Windows.Forms

Partial Module Mod_Webservice_Pur
    ''' <summary>
    ''' Walks every descendant depth-first and emits comma-separated objects with "name" and "text"
    ''' keys, adding a "child" array only for nodes that have children. For example, children A
    ''' (with child C) and B give {"name":"A","text":"..","child":[{"name":"C","text":".."}]},
    ''' {"name":"B","text":".."}. No outer brackets are added, so the caller wraps the result, and a
    ''' node without children yields "".
    ''' </summary>
    Private Function Get_TreeNode_Child(ByVal ParentNode As TreeNode) As String
        Dim Str As String = ""
        Dim childStr As String
        Dim tn As TreeNode

        For Each tn In ParentNode.Nodes
            ' The separator goes before every object except the first, so the text never has a
            ' leading or trailing comma.
            If Str <> "" Then Str += ", "
            Str += "{"
            Str += """name"":""" & tn.Name & """,""text"":""" & tn.Text & """"
            ' GetNodeCount(False) counts only direct children; the recursive call handles the
            ' deeper levels.
            If tn.GetNodeCount(False) > 0 Then
                Str += ","
                Str += """child"":["
                childStr = Get_TreeNode_Child(tn)
                Str += childStr
                Str += "]"
            End If
            Str += "}"
        Next

        Return Str
    End Function

#Region "Report - Purchase Reports"
    ''' <summary>
    ''' Produces one row per purchase header with tax splits, adjustment totals, sale-versus-cost
    ''' profit figures, distributor, payment type and agent. Cfg_Report_Date picks the date column,
    ''' ChkCancel picks the status and Default_Filter is ANDed on last.
    ''' </summary>
    Public Function Generate_Report_Purchase_Billwise(ByRef TmpSqlTable As String, ByVal FromDt_Value As Date, ByVal ToDt_Value As Date, ByVal Default_Filter As String, ByVal Prop_Multiple_Company_Code As Integer, ByVal Cfg_Report_Date As Integer, ByVal ChkCancel As Boolean)
        Try
            ' TmpSqlTable is ByRef, so the generated default name is written back and the caller
            ' learns which table to read.
            If TmpSqlTable = "" Then TmpSqlTable = "TmpRep_" & Till_Name & "_Pur"

            ' SELECT ... INTO fails if the table already exists, so any previous table of this
            ' name is dropped first.
            Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & TmpSqlTable & "') and [Type] = 'U') Drop table " & TmpSqlTable
            Con.Execute(Sql)

            Sql = "Select"
            Sql &= " Purc_No, Purc_Ref_No, Purc_Date,Purc_Paym_Type"
            Sql &= ", Purc_Dist_Code, Dist_Id"
            Sql &= ", Dist_Name"
            Sql &= ", Dist_Payable_Name"
            Sql &= ", Dist_Area_Name,Dist_Area"
            Sql &= ", Purc_Inv_Dt, Purc_Inv_no, Purc_Inv_Amt"
            Sql &= ", Purc_Net_Amt, Purc_Basic_Amt"
            Sql &= ", Purc_Item_Disc_Amt, Purc_Item_Disc2_Amt, Purc_Cash_Disc1_Perc, Purc_Cash_Disc1_Amt"
            Sql &= ", Purc_Cash_Disc2_Perc, Purc_Cash_Disc2_Amt"
            Sql &= ", GST,SGST,CGST,IGST, Purc_Freight_Amt, Purc_Packing_Amt,Purc_Cess_amt,purc_addlcess_amt,Purc_Tcs_Amt"
            Sql &= ", Purc_Round_Off_Amt"
            ' Each manual column is selected only when its configured label is non-empty. The same
            ' six conditions are repeated inside Add_Ded, and the two sets must stay in step so
            ' the sum never refers to a column that is left out.
            If Config_Var_FlexInv_Manual_Ded1_Value <> String.Empty Then Sql &= ", Purc_Manual_Disc1_Amt"
            If Config_Var_FlexInv_Manual_Ded2_Value <> String.Empty Then Sql &= ", Purc_Manual_Disc2_Amt"
            If Config_Var_FlexInv_Manual_Ded3_Value <> String.Empty Then Sql &= ", Purc_Manual_Disc3_Amt"
            If Config_Var_FlexInv_Manual_Add1_Value <> String.Empty Then Sql &= ", Purc_Manual_Add1_Amt"
            If Config_Var_FlexInv_Manual_Add2_Value <> String.Empty Then Sql &= ", Purc_Manual_Add2_Amt"
            If Config_Var_FlexInv_Manual_Add3_Value <> String.Empty Then Sql &= ", Purc_Manual_Add3_Amt"

            ' Add_Ded adds the item and cash discounts, freight, packing and round-off as stored,
            ' subtracts the manual deductions and adds the manual additions. For example, 10 + 5 +
            ' 20 + 0.4 with a manual deduction of 3 gives 32.4.
            Sql &= ", ("
            Sql &= " Purc_Item_Disc_Amt + Purc_Item_Disc2_Amt + Purc_Cash_Disc1_Amt + Purc_Cash_Disc2_Amt"
            Sql &= "+ Purc_Freight_Amt + Purc_Packing_Amt + Purc_Round_Off_Amt"
            If Config_Var_FlexInv_Manual_Ded1_Value <> String.Empty Then Sql &= "+ (Purc_Manual_Disc1_Amt*-1)"
            If Config_Var_FlexInv_Manual_Ded2_Value <> String.Empty Then Sql &= "+ (Purc_Manual_Disc2_Amt*-1)"
            If Config_Var_FlexInv_Manual_Ded3_Value <> String.Empty Then Sql &= "+ (Purc_Manual_Disc3_Amt*-1)"
            If Config_Var_FlexInv_Manual_Add1_Value <> String.Empty Then Sql &= "+ Purc_Manual_Add1_Amt"
            If Config_Var_FlexInv_Manual_Add2_Value <> String.Empty Then Sql &= "+ Purc_Manual_Add2_Amt"
            If Config_Var_FlexInv_Manual_Add3_Value <> String.Empty Then Sql &= "+ Purc_Manual_Add3_Amt"
            Sql &= ") as [Add_Ded]"
            Sql &= ", Taxable_Sales_Value"
            Sql &= ", Taxable_Purc_Value"
            Sql &= ", Taxable_Sales_Value - Taxable_Purc_Value as Profit_Amt"
            ' If Taxable_Purc_Value is zero the divisor becomes 100 to avoid a divide-by-zero
            ' error. With sales 1200 and cost 1000, ROI_Perc is 20; with cost 0 and sales 500, it
            ' is 500.
            Sql &= ", ((Taxable_Sales_Value - Taxable_Purc_Value) * 100) / case when Taxable_Purc_Value = 0 then 100 else Taxable_Purc_Value end as ROI_Perc"
            ' This is the same profit measured against sales: 200 × 100 / 1200 ≈ 16.67, subject to
            ' the SQL column types.
            Sql &= ", ((Taxable_Sales_Value - Taxable_Purc_Value) * 100) / case when Taxable_Sales_Value = 0 then 100 else Taxable_Sales_Value end as Profit_Perc"
            Sql &= ", User_Id, Ctr_Code"
            Sql &= ", Purc_Book_Type"
            Sql &= ", Purc_Agent_code,Agent_Code,Agent_Id,Agent_Name"

            Sql &= " into " & TmpSqlTable
            Sql &= " from tran_purc_head with (nolock)"
            ' Dt totals VAT per purchase. When Dist_Purc_Type is 2 the whole VAT is reported as
            ' IGST and SGST/CGST are 0; otherwise SGST and CGST are summed and IGST is 0. If no
            ' distributor row is found the type is NULL, both CASE tests fail, and all three
            ' splits are 0 while GST still holds the total.
            Sql &= " Inner join (Select Dtl.Purc_No As Purcno,Sum(Dtl.Purc_Vat_Amt) As GST, Case when Dist_Purc_Type<>2 then Sum(Purc_Sgst_Amt) else 0 end As SGST,"
            Sql &= " Case when Dist_Purc_Type<>2 then Sum(Purc_cgst_Amt) else 0 end As CGST,case when Dist_Purc_type=2 then Sum(Dtl.Purc_Vat_Amt) else 0 end IGST"
            Sql &= " From Tran_Purc_Dtl Dtl"
            Sql &= " Inner join Tran_Purc_Head Head on Head.Purc_No=Dtl.Purc_No"
            Sql &= " left join Mast_Distributor On Dist_code=Purc_Dist_Code"
            Sql &= " Group by Dtl.Purc_No,Dist_Purc_type)Dt On Dt.Purcno=Purc_No"
            Sql &= " Inner join ("
            ' Taxable_Purc_Value is the line net minus VAT. Taxable_Sales_Value is (received +
            ' free) × the batch's taxable sale price. Lines whose batch detail is missing drop out
            ' of both sums, and a purchase with no matching line is excluded by this inner join.
            Sql &= " Select Purc_No as DtlPurc_No, sum(Purc_Net_Amt - Purc_Vat_Amt) as Taxable_Purc_Value, sum((Purc_Recd_Qty + Purc_Free_Qty) * BatchDtl_Sal_Taxable) as Taxable_Sales_Value"
            Sql &= " from Tran_Purc_Dtl with (nolock) "
            Sql &= " inner join (Select BatchDtl_Code, BatchDtl_Sal_Taxable from mast_item_batch_dtl with (nolock)) BatchDtl on BatchDtl_Code = Purc_BatchDtl_Code"
            Sql &= " group by Purc_No"
            Sql &= ") Dtl On DtlPurc_No = Purc_No"

            ' The left join keeps purchases whose distributor is missing. Because the inner area
            ' join is inside the subquery, a distributor without a matching area also leaves all
            ' Dist_ columns NULL.
            Sql &= " left outer join ("
            Sql &= " Select Dist_Code, Dist_Id, Dist_Name,Dist_Payable_Name,Dist_Area,Dist_Area_Name from Mast_Distributor"
            Sql &= " Inner join (Select Dist_Area_Code, Dist_Area_Name from Mast_Dist_Area) DT on Dist_Area_Code = Dist_Area"
            Sql &= " ) Dist on Dist_Code = Purc_Dist_Code"
            ' Only purchases with an Out_Distributor row of transaction type 1 or 2 for the same
            ' number and distributor survive. Payment type 1 maps to Credit, 2 to Cheque and
            ' anything else to Cash. More than one matching row repeats the purchase.
            Sql &= " Inner join (Select Out_No,Out_Dist_Code,Case When Out_paym_Type=1 Then 'Credit' When Out_Paym_Type=2 Then 'Cheque' Else 'Cash' End As Purc_Paym_Type"
            Sql &= " From Out_Distributor where Out_Tran_Type in (1,2)) Out on Purc_No=Out_No and Out_Dist_code=Purc_Dist_Code "
            Sql &= " Left join (Select Agent_code,Agent_Id,Agent_Name From Mast_Agent)Agent on Agent_code=Purc_Agent_Code"

            ' Cfg_Report_Date = 1 filters on the invoice date; any other value filters on the
            ' purchase date. Equal From and To dates use equality; otherwise BETWEEN includes both
            ' ends.
            If FromDt_Value <> ToDt_Value Then
                If Cfg_Report_Date = 1 Then
                    Sql &= " where Purc_Inv_Dt between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
                Else
                    Sql &= " where Purc_Date between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
                End If
            Else
                If Cfg_Report_Date = 1 Then
                    Sql &= " where Purc_Inv_Dt = '" & Sql_Date_Text(FromDt_Value) & "'"
                Else
                    Sql &= " where Purc_Date = '" & Sql_Date_Text(FromDt_Value) & "'"
                End If
            End If
            ' The company condition from Get_MCL_Filt is appended straight after the date clause,
            ' and "and" is passed as its joining word.
            Sql &= Get_MCL_Filt("and", "Purc_Comp", Prop_Multiple_Company_Code, "", 0, False)
            ' Exactly one status is reported per run: 0 when ChkCancel is set, otherwise 1.
            If ChkCancel Then
                Sql &= " and Purc_Status = 0"
            Else
                Sql &= " and Purc_Status = 1"
            End If
            ' Default_Filter is inserted verbatim and must be valid SQL over the joined columns.
            ' The parentheses keep any OR in it from binding with the preceding ANDs.
            If Default_Filter <> "" Then
                Sql &= " And (" & Default_Filter & ")"
            End If

            Con.Execute(Sql)
            Return ""
        Catch ex As Exception
            ' Errors from either the drop or the create are returned as text instead of being
            ' thrown.
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Produces one row per purchase detail line with item, category, floor, batch pricing, current
    ''' and previous batch ROI/profit, distributor and, for HyperMarket/Apparel installs, the
    ''' variant columns selected by the Var_ flags. The date, company and status filters live inside
    ''' the Head subquery rather than in an outer WHERE clause.
    ''' </summary>
    Public Function Generate_Report_Purchase_Itemwise(ByRef TmpSqlTable As String, ByVal FromDt_Value As Date, ByVal ToDt_Value As Date, ByVal Default_Filter As String, ByVal Prop_Multiple_Company_Code As Integer, ByVal Cfg_Report_Date As Integer, ByVal ChkCancel As Boolean, ByVal Var_Brand As Boolean, ByVal Var_Style As Boolean, ByVal Var_Size As Boolean, ByVal Var_Design As Boolean, ByVal Var_Colour As Boolean, ByVal Var_Gender As Boolean, ByVal Var_Material As Boolean)
        Try
            If TmpSqlTable = "" Then TmpSqlTable = "TmpRep_" & Till_Name & "_ProdPur"

            Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & TmpSqlTable & "') and [Type] = 'U') Drop table " & TmpSqlTable
            Con.Execute(Sql)

            Sql = "Select "
            Sql &= " Dtl.Purc_No"
            Sql &= ", Head.Purc_Date"
            Sql &= ", Head.Purc_Ref_No"
            Sql &= ", Head.Purc_Book_Type"
            Sql &= ", Purc_inv_no"
            Sql &= ", Purc_inv_dt"
            Sql &= ", Purc_Sno"
            Sql &= ", Purc_Item_Code"
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                ' For HyperMarket and Apparel the variant's Id replaces the item Id whenever a
                ' variant row matched.
                Sql &= ", isnull(Var_Id, Item_Id) as Item_Id"
            Else
                Sql &= ", Item_Id"
            End If
            Sql &= ", Item_Name"
            Sql &= ", Item_Weight"
            Sql &= ", Mfr_Code"
            Sql &= ", Mfr_Id"
            Sql &= ", Mfr_Name"
            Sql &= ", Brand_Code"
            Sql &= ", Brand_Id"
            Sql &= ", Brand_Name"
            Sql &= ", Maj_Code"
            Sql &= ", Maj_Id"
            Sql &= ", Maj_Name"
            Sql &= ", Min_Code"
            Sql &= ", Min_Id"
            Sql &= ", Min_Name"
            Sql &= ", Int_Code"
            Sql &= ", Int_Id"
            Sql &= ", Int_Name"
            Sql &= ", Floor_code"
            Sql &= ", Floor_Id"
            Sql &= ", Floor_Name"
            Sql &= ", Purc_Billed_Qty"
            Sql &= ", Purc_Recd_Qty"
            Sql &= ", Purc_Free_Qty"
            Sql &= ", Purc_Cost"
            ' NULLIF makes the per-unit net cost NULL instead of raising an error when received
            ' plus free quantity is 0. For example, net 550 over 10 + 1 units gives 50.
            Sql &= ", Purc_Net_Amt/NULLIF(Purc_Recd_Qty+Purc_Free_Qty,0) as Purc_Net_Cost"
            Sql &= ", Purc_Selling"
            Sql &= ", Purc_Mrp"
            Sql &= ", Purc_Taxable_Cost"
            Sql &= ", Purc_Basic_Amt"
            Sql &= ", Purc_Item_Disc_Perc"
            Sql &= ", Purc_Item_Disc_Amt"
            Sql &= ", Purc_Item_Disc2_Perc"
            Sql &= ", Purc_Item_Disc2_Amt"
            Sql &= ", Purc_Vat_Perc"
            Sql &= ", GST,SGST,CGST,IGST,Purc_Cess_Amt,Purc_AddlCess_amt"
            Sql &= ", Purc_Tcs_Amt"
            Sql &= ", Purc_Cash_Disc1_Amt"
            Sql &= ", Purc_Cash_Disc2_Amt"
            Sql &= ", Purc_Freight_Amt"
            Sql &= ", Purc_Packing_Amt"
            Sql &= ", Purc_Net_Amt"

            Sql &= ", Purc_BatchDtl_Code"
            Sql &= ", Purc_Prev_BatchDtl_Code"
            Sql &= ", (Purc_Net_Amt - Purc_Vat_Amt) as Taxable_Purc_Value"
            Sql &= ", (Purc_Recd_Qty + Purc_Free_Qty) * BatchDtl_Sal_Taxable as Taxable_Sales_Value"
            ' Example: 10 received + 1 free at a taxable sale price of 60 gives 660; net 550 minus
            ' VAT 50 gives 500; Profit_Amt is therefore 160.
            Sql &= ", ((Purc_Recd_Qty + Purc_Free_Qty) * BatchDtl_Sal_Taxable) - (Purc_Net_Amt - Purc_Vat_Amt) as Profit_Amt"
            Sql &= ", BatchDtl_ROI"
            Sql &= ", BatchDtl_Profit"
            Sql &= ", PrvBatchdtl_ROI"
            Sql &= ", PrvBatchdtl_Profit"
            Sql &= ", Dist_id"
            Sql &= ", Dist_Name"
            Sql &= ", Dist_Payable_Name"
            Sql &= ", Batch_Selling"
            Sql &= ", Batch_Mrp"
            Sql &= ", BatchDtl_NetCost"
            Sql &= ", Batchdtl_Recd_qty"
            Sql &= ", Batchdtl_cur_Stock"
            Sql &= ", Batch_Cust_Off"
            ' These columns come from the Var join, which is added under the same business-type
            ' test; the two conditions must stay aligned.
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                If Var_Brand Then
                    Sql &= ", isnull(Var_Brand_Name, '') as Var_Brand_Name"
                End If
                If Var_Style Then
                    Sql &= ", isnull(Var_Style_Name, '') as Var_Style_Name"
                End If
                If Var_Design Then
                    Sql &= ", isnull(Var_Design_Code, '') as Var_Design_Code"
                End If
                If Var_Colour Then
                    Sql &= ", isnull(Var_Colour_Name, '') as Var_Colour_Name"
                End If
                If Var_Size Then
                    Sql &= ", isnull(Var_Size_Name, '') as Var_Size_Name"
                End If
                If Var_Gender Then
                    Sql &= ", isnull(Var_Gender_Name, '') as Var_Gender_Name"
                End If
                If Var_Material Then
                    Sql &= ", isnull(Var_Material_Name, '') as Var_Material_Name"
                End If
            End If

            Sql &= " into " & TmpSqlTable
            Sql &= " from Tran_purc_dtl Dtl with (nolock)"
            ' Dt carries the per-line tax split, using the same Dist_Purc_Type rule as the
            ' bill-wise report. It groups on every selected column plus the serial number, giving
            ' one row per line, which is then matched on purchase number, item code and serial
            ' number.
            Sql &= " inner join ( Select Dtl.Purc_No As Purcno,Dtl.Purc_Sno as Sno,purc_Item_code as Code,Dtl.Purc_Vat_Amt As GST, Case when Dist_Purc_Type<>2 then Purc_Sgst_Amt else 0 end As SGST,"
            Sql &= " Case when Dist_Purc_Type<>2 then Purc_cgst_Amt else 0 end As CGST,case when Dist_Purc_type=2 then Dtl.Purc_Vat_Amt else 0 end IGST"
            Sql &= " From Tran_Purc_Dtl Dtl Inner join Tran_Purc_Head Head on Head.Purc_No=Dtl.Purc_No"
            Sql &= " left join Mast_Distributor On Dist_code=Purc_Dist_Code"
            Sql &= " Group by Dtl.Purc_No,Dist_Purc_type,Purc_Item_code,Dtl.Purc_Vat_Amt,Purc_cgst_Amt,Purc_Sgst_Amt,purc_sno) Dt on Dt.purcno=Dtl.Purc_No And Code=Purc_Item_code and Sno=Dtl.Purc_Sno"

            Sql &= " inner join ("
            Sql &= " Select Purc_No, Purc_Date, Purc_Ref_No, Purc_Book_Type,Purc_inv_no,Purc_Inv_dt,Purc_dist_code from tran_purc_head with (nolock)"
            If FromDt_Value <> ToDt_Value Then
                If Cfg_Report_Date = 1 Then
                    Sql &= " where Purc_Inv_Dt between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
                Else
                    Sql &= " where Purc_Date between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
                End If
            Else
                ' When From equals To, this BETWEEN has identical bounds and behaves like equality
                ' on Purc_Inv_Dt.
                If Cfg_Report_Date = 1 Then
                    Sql &= " where Purc_Inv_Dt between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
                Else
                    Sql &= " where Purc_Date = '" & Sql_Date_Text(FromDt_Value) & "'"
                End If
            End If
            Sql &= Get_MCL_Filt("and", "Purc_Comp", Prop_Multiple_Company_Code, "", 0, False)
            If ChkCancel Then
                Sql &= " and Purc_Status = 0"
            Else
                Sql &= " and Purc_Status = 1"
            End If
            ' Because this is an inner join, only detail lines whose header passes the date,
            ' company and status filters remain.
            Sql &= " ) Head on Head.Purc_No = Dtl.Purc_No"

            ' Item, batch detail and batch are inner joins, so lines missing any of these masters
            ' are dropped. The manufacturer, brand, category, floor and distributor joins are
            ' outer joins and leave NULLs when there is no match.
            Sql &= " inner join (Select Item_Code, Item_ID, Item_Name,Item_Weight, Item_Mfr, Item_Brand, Item_Cat_Major, Item_Cat_Minor, Item_Cat_Inter,Item_Type,Item_Floor From Mast_Item with (nolock)) Item on Item_Code = Purc_Item_Code"
            Sql &= " inner join (Select BatchDtl_Code, BatchDtl_Batch_Code,BatchDtl_Sal_taxable, BatchDtl_Pur_Taxable + BatchDtl_Pur_Tax_Amt as BatchDtl_NetCost, BatchDtl_ROI, BatchDtl_Profit,Batchdtl_Recd_qty,Batchdtl_cur_stock from mast_item_batch_dtl with (nolock)) BatchDtl on BatchDtl_Code = Purc_BatchDtl_Code"
            ' A line whose previous batch code finds no row keeps PrvBatchdtl_ROI and
            ' PrvBatchdtl_Profit as NULL.
            Sql &= " Left Outer join (Select BatchDtl_Code As PrveBatchdtlCode , BatchDtl_ROI As PrvBatchDtl_ROI, BatchDtl_Profit As PrvBatchDtl_Profit from mast_item_batch_dtl with (nolock)) PrvBatchDtl on PrveBatchdtlCode = Purc_Prev_BatchDtl_Code"
            Sql &= " inner join (Select Batch_Code, Batch_Mrp, Batch_Selling, Batch_Cust_Off from mast_item_batch with (nolock)) BatchSum on Batch_Code = BatchDtl_Batch_Code"
            Sql &= " Left outer join (Select Mfr_Code, Mfr_Id, Mfr_Name from Mast_Mfr) Mfr on Mfr_Code = Item_Mfr"
            Sql &= " Left outer join (Select Brand_Code, Brand_Id, Brand_Name from mast_Brand) Brand on Brand_Code = Item_Brand"
            Sql &= " Left outer join (Select Maj_Code, Maj_ID, Maj_Name from Mast_Category_Major) Major on Maj_Code = Item_Cat_Major"
            Sql &= " Left outer join (Select Min_Code, Min_ID, Min_Name from Mast_Category_Minor) Minor on Min_Code = Item_Cat_Minor"
            Sql &= " Left outer join (Select Int_Code, Int_ID, Int_Name from Mast_Category_Inter) Inter on Int_Code = Item_Cat_Inter"
            Sql &= " Left outer join (Select Floor_Code, Floor_ID, Floor_Name from Mast_Floor) Floor on Floor_Code = Item_Floor"
            Sql &= " Left outer join (select dist_code,Dist_id,Dist_Name,Dist_Payable_Name,Dist_area from Mast_distributor) Dist on Dist_code=Purc_dist_code"
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                ' Variants are matched on the batch code, not the batch detail code; several
                ' variant rows for one batch would repeat the line.
                Sql &= " Left outer join (Select Var_Code, Var_Id, Brand_Name as Var_Brand_Name, Style_Name as Var_Style_Name, Var_Design_Code, Colour_Name as Var_Colour_Name, Size_Name as Var_Size_Name, Gender_Name as Var_Gender_Name, Material_Name as Var_Material_Name, Var_BatchSum_Code from View_item_variant_Dtl) Var on Var_BatchSum_Code = BatchDtl_Batch_Code"
            End If
            If Default_Filter <> "" Then
                ' The WHERE keyword starts here because this query has no outer WHERE clause; the
                ' date filters sit inside the Head subquery.
                Sql &= " Where (" & Default_Filter & ")"
            End If

            Con.Execute(Sql)
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

#End Region

End Module
