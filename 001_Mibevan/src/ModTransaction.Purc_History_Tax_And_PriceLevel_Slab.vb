' Builds the SQL for an item's previous-purchase history and resolves slab-based tax percentages
' and quantity price levels. The history function only returns SQL text for the caller to run. The
' two slab functions fill named tables in Con_DataSet through Con, read the first matching row,
' and fall back to the value passed in when nothing applies. Both slab functions assign the
' module-level Sql and replace their cached table on every call, so each call discards the
' previous result.
Imports System.Data.SqlClient
Imports System.Data.Common

Partial Module ModTransaction

    Public Function Get_Query_Previous_Purc_History(ByVal Code As Integer, ByVal Show_History As Boolean, Optional ByVal Purc_No As Long = 0) As String
        Dim Sql As String = ""

        Sql = "Select "
        ' With Show_History off, only one row is returned, and the where clause below limits it to
        ' the highest Purc_BatchDtl_Code among the item's purchase lines.
        If Show_History = False Then
            Sql = Sql & " top 1 "
        End If
        Sql = Sql & "  Dist_Name, Dtl.Purc_No, Purc_Ref_No, Purc_Date, Purc_Inv_No, Purc_Inv_Dt"
        Sql = Sql & ", BatchDtl_Pur_Taxable"
        Sql = Sql & ", BatchDtl_Pur_Tax_Amt"
        Sql = Sql & ", Purc_Selling as Batch_Selling"
        Sql = Sql & ", Purc_Mrp as Batch_Mrp"
        Sql = Sql & ", Dtl.Purc_Recd_Qty"
        Sql = Sql & ", Dtl.Purc_Free_Qty"
        Sql = Sql & ", Dtl.Purc_Cost"
        Sql = Sql & ", Dtl.Purc_Item_Disc_Perc"
        Sql = Sql & ", Dtl.Purc_Item_Disc_Amt"
        Sql = Sql & ", Dtl.Purc_Item_Disc2_Perc"
        Sql = Sql & ", Dtl.Purc_Item_Disc2_Amt"
        Sql = Sql & ", Dtl.Purc_Vat_Perc"
        Sql = Sql & ", Purc_Cash_Disc1_Perc"
        Sql = Sql & ", Dtl.Purc_Net_Amt"
        Sql = Sql & ", Dtl.Purc_Cess_Amt"
        Sql = Sql & ", Dtl.Purc_AddlCess_Amt"
        Sql = Sql & ", Batchdtl_profit"
        Sql = Sql & ", Batchdtl_Roi"
        Sql = Sql & " from tran_purc_dtl Dtl with (nolock)"
        Sql = Sql & " inner join (Select Purc_Dist_Code, Purc_No, Purc_Ref_No, Purc_Date, Purc_Inv_No, Purc_Inv_Dt, Purc_Cash_Disc1_Perc from tran_purc_head with (nolock)) head on Head.Purc_No = Dtl.Purc_No"
        Sql = Sql & " inner join (Select Dist_Code, Dist_Name from mast_distributor with (nolock)) dist on Dist_Code = Purc_Dist_Code"
        If Show_History = True Then
            Sql = Sql & " inner join (Select BatchDtl_Code, BatchDtl_Batch_Code, BatchDtl_Pur_Taxable, BatchDtl_Pur_Tax_Amt, Batchdtl_Profit , Batchdtl_Roi from mast_item_batch_dtl with (nolock)) Batch on batchdtl_code = purc_batchdtl_code"
        Else
            Sql = Sql & " inner join (Select BatchDtl_Code, BatchDtl_Batch_Code, BatchDtl_Pur_Taxable, BatchDtl_Pur_Tax_Amt, Batchdtl_Profit, Batchdtl_Roi from mast_item_batch_dtl where batchdtl_code = (select max(Purc_BatchDtl_Code) from Tran_Purc_dtl where Purc_item_code = " & Code & ")) PurcBatch on BatchDtl_Code = purc_batchdtl_code"
        End If
        Sql = Sql & " inner join (Select Batch_Code, Batch_Selling, Batch_Mrp from mast_item_batch with (nolock)) BatchSum on Batch_code = BatchDtl_Batch_Code"
        If Show_History = True Then
            Sql = Sql & " where purc_item_code = " & Code
        Else
            Sql = Sql & " where purc_batchdtl_code = (select max(Purc_BatchDtl_Code) from Tran_Purc_Dtl where Purc_item_code = " & Code & ")"
        End If
        ' A nonzero Purc_No keeps only purchases numbered at or below it. This clause follows
        ' either where branch, so it always joins with "and".
        If Not Purc_No = 0 Then
            Sql = Sql & " and Dtl.Purc_no <= " & Purc_No
        End If

        Return Sql

    End Function

    Public Function Get_Tax_Slab(ByVal Rate As Double, ByVal Tax_Slab_Code As Long, ByVal Current_Tax As Double)
        Dim Tax As Double = 0
        Dim Dv_Tax_Slab As New DataView
        Dim Filter As String = ""

        Sql = "select Tax_Perc from mast_tax_slab"
        Sql = Sql & " where tax_code = " & Val(Tax_Slab_Code)
        ' A zero start or end amount leaves that bound open, because Rate is then compared with
        ' itself. For example, rate 500 matches a slab with start 0 and end 1000.
        Sql = Sql & " and " & Val(Rate) & " between case when tax_start_amt = 0 then " & Val(Rate) & " else tax_start_amt end and case when tax_end_amt = 0 then " & Val(Rate) & " else tax_end_amt end"

        Con.Remove_DataTable("Tax_Slab", False)
        Con.Fill_DataSet(Sql, "Tax_Slab", False)

        ' When offline, the same tax code and bounds are applied again as a DataView filter on the
        ' filled table. When online, the query result is used unfiltered.
        If ChkOffline() = True Then
            Filter = "tax_code = " & Val(Tax_Slab_Code)
            Filter = Filter & " and (tax_start_amt = 0 or " & Val(Rate) & " >= tax_start_amt)"
            Filter = Filter & " and (tax_end_amt = 0 or " & Val(Rate) & " <= tax_end_amt)"

            Dv_Tax_Slab = New DataView(Con_DataSet.Tables("Tax_Slab"), Filter, "", DataViewRowState.CurrentRows)
        Else
            Dv_Tax_Slab = New DataView(Con_DataSet.Tables("Tax_Slab"), "", "", DataViewRowState.CurrentRows)
        End If

        If Dv_Tax_Slab.Count > 0 Then
            Tax = Val(Dv_Tax_Slab(0)("Tax_Perc") & "")
        End If

        ' A missing slab and a slab of 0 percent both return Current_Tax.
        If Tax = 0 Then
            Tax = Current_Tax
        End If

        Return Val(Tax)

    End Function

    Public Function Get_PriceLevel_Slab(ByVal Item_Code As Long, ByVal Qty As Double, ByVal Selling As Double)

        Dim Rate As Double = 0
        Dim Dv_PriceLevel_Slab As New DataView
        Dim Filter As String = ""

        Sql = "select Pl_Item_Code, Pl_Qty, Pl_Rate, Pl_DiscType from Mast_Price_Level_Slab"

        ' The whole slab table is fetched, and the item and quantity limits are applied on the
        ' client.
        Filter = "Pl_Item_Code = " & Val(Item_Code)
        Filter = Filter & " and Pl_Qty <= " & Val(Qty)

        Con.Remove_DataTable("Pricelevel_Slab", False)
        Con.Fill_DataSet(Sql, "Pricelevel_Slab", False)
        ' Sorting by Pl_Qty descending makes the first row the largest slab quantity that does not
        ' exceed Qty. For example, slabs at 5 and 10 with Qty 12 pick the 10 slab.
        Dv_PriceLevel_Slab = New DataView(Con_DataSet.Tables("Pricelevel_Slab"), Filter, "Pl_Qty Desc", DataViewRowState.CurrentRows)

        If Dv_PriceLevel_Slab.Count > 0 Then
            Rate = Val(Dv_PriceLevel_Slab(0)("Pl_Rate") & "")
            ' A nonzero Pl_DiscType treats Pl_Rate as a percentage of Selling, and otherwise it is
            ' a flat amount. Selling 200 with 15 percent gives 30.
            If Not Val(Dv_PriceLevel_Slab(0)("Pl_DiscType") & "") = 0 Then
                Rate = Format(Selling * (Rate / 100), Format_AmtWithPaise)
            End If

        End If

        ' The result is the selling price less the discount, so 200 - 30 = 170. When no slab
        ' matches, Rate stays 0 and Selling is returned unchanged.
        Rate = Selling - Rate

        Return Val(Rate)

    End Function

End Module
