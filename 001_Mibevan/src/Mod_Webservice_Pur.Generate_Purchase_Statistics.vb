' Builds purchase statistics tables that place, for each purchased batch, the stock-ledger
' movements in the date range alongside purchase, distributor, item and category details.
' Generate_Report_Purchase_Statistics uses the local batch and ledger tables and adds outstanding
' payment amount and age. Generate_Report_Purchase_Statistics_Branch takes stock and ledger rows
' from the Bpartner_HQ database, linked through the HQ batch code, and separates STO and STI
' quantities per outlet. Each function drops the target table, runs one SELECT ... INTO whose
' inner query yields a row per purchase line and ledger group, then collapses those rows with Max
' and Sum. Each function returns "" on success or the exception message. Movement values are
' quantity × (purchase taxable + tax).
Imports Excel = Microsoft.Office.Interop.Excel
Partial Module Mod_Webservice_Pur


    '========================================================================== USAGE
    Public Function Generate_Report_Purchase_Statistics(ByRef TmpSqlTable As String, ByVal FromDt_Value As Date, ByVal ToDt_Value As Date, ByVal Default_Filter As String, ByVal Prop_Multiple_Company_Code As Integer, ByVal Cfg_Report_Date As Integer, ByVal ChkCancel As Boolean, ByVal Var_Brand As Boolean, ByVal Var_Style As Boolean, ByVal Var_Size As Boolean, ByVal Var_Design As Boolean, ByVal Var_Colour As Boolean, ByVal Var_Gender As Boolean, ByVal Var_Material As Boolean)
        Try
            If TmpSqlTable = "" Then
                ' TmpSqlTable is ByRef, so this default name is written back to the caller.
                TmpSqlTable = "TmpRep_Purc" & ModConnect.Till_Name & "Stat"
            End If

            ' Drops any existing table of this name so that SELECT ... INTO can create it again.
            Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & TmpSqlTable & "') and [Type] = 'U') Drop table " & TmpSqlTable
            Con.Execute(Sql)
            Sql = "Select"
            ' Rows are grouped by ledger batch code, item and book type. Max picks one value for
            ' each descriptive column, and quantities and values are summed across the ledger
            ' transaction-type rows of the group.
            Sql += " Max(stkled_batchdtl_code) Batchdtl_Code"
            Sql += ", Max(Purc_No) As Purc_No "
            Sql += ", MAx(Purc_Ref_no)As Purc_Ref_No "
            Sql += ", Max(Purc_Inv_Dt) as Invoice_Date "
            Sql += ", MAx(Purc_Date) As Purchase_Date "
            Sql += ", MAx(Purc_Inv_No) As Purc_Inv_No "
            Sql += ", Max(Dist_Code) As Dist_code "
            Sql += ", Max(Dist_Id) as Dist_Id "
            Sql += ", Max(Dist_Name) As Dist_Name "
            Sql += ", Max(Dist_Payable_Name) As Dist_Payable_Name "
            Sql += ", Max(Purc_Net_Amt) as Net_Amt "
            Sql += ", Max(Cost) as Stock_cost "
            Sql += ", Max(Item_code) As Item_code "
            Sql += ", Max(Item_Id) as Item_Id "
            Sql += ", Max(Item_Name) as Item_Name "
            Sql += ", MAx(Brand_code) As Brand_code "
            Sql += ", Max(Brand_NAme) As Brand_NAme "
            Sql += ", MAx(Maj_code) As Maj_code "
            Sql += ", Max(Maj_Name) As Maj_Name "
            Sql += ", Max(Min_Code) As Min_code "
            Sql += ", Max(Min_Name) As Min_Name "
            Sql += ", Max(Int_Code) as Int_Code "
            Sql += ", Max(Int_Name) As Int_Name "
            If Installed_Business_Type = Relax_Business_Type.Apparel Or Installed_Business_Type = Relax_Business_Type.HyperMarket Then
                Sql += ", MAx(Var_Brand_Name) As Var_Brand_Name "
                Sql += ", Max(Var_Style_Name) As Var_Style_Name "
                Sql += ", Max(Var_Design_Code) as Var_Design_Code "
                Sql += ", Max(Var_Colour_Name) As Var_Colour_Name "
                Sql += ", Max(Var_Size_Name) As Var_Size_Name "
                Sql += ", Max(Var_Gender_Name) As Var_Gender_Name "
                Sql += ", Max(Var_Material_Name) As Var_Material_Name "
            End If
            Sql += ", Max(Batchdtl_Cur_Stock) As Closing_Stock "
            ' The closing value is already computed per batch in the inner query, so it is taken
            ' once with Max rather than summed over the ledger rows.
            Sql += ", Max(Closing_Value) As Closting_Stock_Values"
            Sql += ",Sum(Purchase_Inn) as Purchase_stock,Sum(Purchase_Value) as Purchase_Value"
            Sql += ", sum(Sold_stock) as Sold_stock,Sum(Sold_Value) As Sales_Value "
            Sql += ",Sum(other_inn) as Others_Inn,Sum(other_inn_Value) as Otherinn_Values "
            Sql += ",Sum(Others_Out) as Others_Out,Sum(other_out_Value) as OtherOut_Values "
            Sql += ",Sum(Stkupdt) as Stkupdt,Sum(Stkupdt_Value) as Stkupdt_Value "
            ' Amount and Days come from the payment join and are likewise reduced with Max.
            Sql += ",Purc_Book_Type,Max(Amount) as Amount,max(days) as Days"
            Sql += " Into " & TmpSqlTable

            Sql += " from "
            Sql += " ("
            ' The inner query emits one row per purchase line for each ledger transaction-type
            ' group of its batch, or one row with NULL movements when the ledger has nothing.
            Sql += " SElect stkled_batchdtl_code, Head.Purc_No,Purc_Ref_no,Purc_Inv_Dt,Purc_Inv_No,Purc_Date,Dist_code,Dist_Id,Dist_Name,Dist_Payable_Name,Head.Purc_Net_Amt,dtl.purc_net_amt as In_Purchase_value,Closing_Value,Cost,"
            Sql += " Item_code,Item_Name,Brand_code,Brand_NAme,"
            Sql += " Maj_code,Maj_Name,Min_code,Min_Name,Int_code,Int_Name"
            If Installed_Business_Type = Relax_Business_Type.Apparel Or Installed_Business_Type = Relax_Business_Type.HyperMarket Then
                Sql += ",Isnull(Var_Id,Item_Id) As Item_Id"
                Sql += ", isnull(Var_Brand_Name, '') as Var_Brand_Name"
                Sql += ", isnull(Var_Style_Name, '') as Var_Style_Name"
                Sql += ", isnull(Var_Design_Code, '') as Var_Design_Code"
                Sql += ", isnull(Var_Colour_Name, '') as Var_Colour_Name "
                Sql += ", isnull(Var_Size_Name, '') as Var_Size_Name "
                Sql += ", isnull(Var_Gender_Name, '') as Var_Gender_Name "
                Sql += ", isnull(Var_Material_Name, '') as Var_Material_Name "
            Else
                Sql += ", Item_Id"
            End If
            Sql += ",Batchdtl_recd_Qty,Batchdtl_Cur_Stock "
            ' isnull returns 0 when the ledger join found no row and the quantity is NULL. For
            ' example, Purchase_Inn 12 at a cost of 45 gives 540.
            Sql += ",Purchase_Inn ,isnull((Purchase_Inn *Cost),0) as Purchase_Value "
            Sql += ",Sold_Out as Sold_stock ,isnull((Sold_Out*Cost),0) as Sold_Value "
            Sql += ", other_inn,Isnull((Other_Inn*Cost),0) other_inn_Value "
            Sql += ", Others_Out,Isnull((Others_out*Cost),0) other_out_Value "
            Sql += ", Stkupdt,isnull((Stkupdt*cost),0) as Stkupdt_Value,"
            Sql += " Head.Purc_Book_type as Purc_Book_type,Isnull(Amount,0) as Amount,isnull(days,0) as Days"
            Sql += " From tran_purc_head head "


            ' Paym lists Out_Distributor entries with book type 1 whose transaction type exists in
            ' Tran_Ref_Master and whose detail amounts, summed per distributor, reference type and
            ' number, are not zero. Days counts from Out_Date to today. Because this is a left
            ' join, purchases without such an entry still appear, with Amount and Days set to 0 at
            ' the isnull.
            Sql += " left join ("
            Sql += " select  Head.out_dist_code Code,  Head.Out_Tran_Type Tran_Type, Head.Out_No Tran_No, Datediff(day,Out_Date,getdate()) as Days,"
            Sql += " Dtl.Out_Ref_Amt Amount from out_distributor head "
            Sql += " inner join Tran_Ref_Master on Tran_Ref_Tran_Id = Head.Out_Tran_Type "

            Sql += " inner join (  select out_dist_code, out_ref_type, out_ref_no, Isnull(sum(out_ref_amt),0) out_ref_amt from out_distributor_dtl "
            Sql += " group by out_dist_code, out_ref_type, out_ref_no having sum(out_ref_amt) <> 0 "
            Sql += " ) dtl on dtl.out_ref_type = head.out_tran_type and dtl.out_ref_no = head.out_no  "
            Sql += " and Head.out_dist_code = Dtl.out_dist_code where  head.out_book_type = 1 "
            Sql += " ) Paym on Tran_no=purc_no and Tran_Type=purc_book_type "

            ' These are all inner joins, so a purchase line whose distributor, batch detail, item,
            ' brand or any of the three category levels is missing is left out.
            Sql += " Inner join Mast_Distributor on dist_code=purc_dist_code"
            Sql += " Inner join Tran_purc_dtl dtl on dtl.purc_no=head.purc_no"
            Sql += " inner join (select batchdtl_code,Batchdtl_recd_Qty,Batchdtl_Cur_Stock,"
            ' Cost is the per-unit purchase taxable plus tax, and Closing_Value multiplies it by
            ' current stock. For example, (40 + 4.8) × 25 = 1120.
            Sql += " (batchdtl_pur_taxable+batchdtl_pur_tax_Amt) Cost,"
            Sql += "  ((batchdtl_pur_taxable+batchdtl_pur_tax_Amt) * batchdtl_cur_Stock) as Closing_Value "
            Sql += " From mast_item_batch_dtl) Batchdtl on purc_Batchdtl_code=batchdtl_code"
            Sql += " Inner join mast_item on item_code=Purc_Item_code"
            Sql += " Inner join Mast_Brand on Brand_code=Item_Brand"
            Sql += " Inner join Mast_Category_Major on Maj_code=Item_cat_Major"
            Sql += " Inner Join Mast_Category_Minor on Min_code=Item_cat_Minor"
            Sql += " Inner join Mast_category_Inter on Int_code=Item_cat_inter"
            If Installed_Business_Type = Relax_Business_Type.Apparel Or Installed_Business_Type = Relax_Business_Type.HyperMarket Then
                ' Variants are matched here on the batch detail code.
                Sql += " Left outer join (Select Var_Code, Var_Id, Brand_Name as Var_Brand_Name, Style_Name as Var_Style_Name, Var_Design_Code, Colour_Name as Var_Colour_Name, Size_Name as Var_Size_Name, Gender_Name as Var_Gender_Name, Material_Name as Var_Material_Name, Var_Batchdtl_Code "
                Sql += " from View_item_variant_Dtl) Var on Var_Batchdtl_Code = BatchDtl_Code"
            End If
            Sql += " left join ("
            ' The ledger is grouped by item, batch and transaction type. Each group fills at most
            ' one column, decided by the sign of its smallest quantity; if that minimum is 0, the
            ' group fills none except when the type is 34. For example, a type-3 group of −2 and
            ' −3 gives Sold_Out 5, while a type-3 group of only positive quantities goes to
            ' other_inn. Type 34 goes to Stkupdt with its sign kept.
            Sql += " Select  Stkled_Item_code,stkled_batchdtl_code,"
            Sql += " case when stkled_tran_type in (3,4) and min(stkled_qty)<0 then sum(stkled_qty) *-1 else 0 end as Sold_Out,"
            Sql += " Case When stkled_tran_type not in (3,4,34) and min(stkled_qty)<0 then sum(stkled_qty) *-1 else 0 end as Others_Out,"
            Sql += " Case When stkled_tran_type  in (1,2,14,46,42,43) and min(stkled_qty)>0 then sum(stkled_qty) else 0 end Purchase_Inn ,"
            Sql += " Case When stkled_tran_type Not in (1,2,14,46,42,43,34) and min(stkled_qty)>0 then sum(stkled_qty) else 0 end as other_inn,"

            Sql += " Case When stkled_tran_type in (34) and min(stkled_qty)<>0 then sum(stkled_qty) else 0 end as Stkupdt"

            Sql += " From Tran_stock_Ledger "
            ' The ledger is filtered on StkLed_Tran_Dt with the same From/To rule used for
            ' purchases.
            If FromDt_Value <> ToDt_Value Then
                Sql += " where StkLed_Tran_Dt between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
            Else
                Sql += " where StkLed_Tran_Dt = '" & Sql_Date_Text(FromDt_Value) & "'"
            End If

            Sql += " group by Stkled_item_code,Stkled_batchdtl_code,stkled_tran_type "
            ' Because this is a left join, a batch with no movement in range keeps its row. Its
            ' stkled_batchdtl_code is NULL, so the outer GROUP BY places it in a NULL-code group
            ' for its item and book type.
            Sql += "   )stock on stkled_item_code=Item_code and stkled_batchdtl_code=batchdtl_code"

            If FromDt_Value <> ToDt_Value Then
                Sql += " where Purc_Date between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
            Else
                Sql += " where Purc_Date = '" & Sql_Date_Text(FromDt_Value) & "'"
            End If
            Sql += Get_MCL_Filt("and", "head.Purc_Comp", Prop_Multiple_Company_Code, "", 0, False)

            If ChkCancel = True Then
                ' When ChkCancel is set, the report is limited to items whose Item_cr_Date is on
                ' or after the From date.
                Sql += " and Item_cr_Date >='" & Sql_Date_Text(FromDt_Value) & "' "
            End If
            ' Only purchases with status 1 are counted here, whatever ChkCancel is.
            Sql += " And Purc_Status = 1"
            If Default_Filter <> "" Then
                Sql += " And  (" & Default_Filter & ")"
            End If
            ' The derived table needs an alias for the outer GROUP BY to select from it.
            Sql += " ) a"
            Sql += " group by stkled_batchdtl_code,Item_code,Purc_Book_type  "
            Con.Execute(Sql)
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    '========================================================================== 
    Public Function Generate_Report_Purchase_Statistics_Branch(ByRef TmpSqlTable As String, ByVal FromDt_Value As Date, ByVal ToDt_Value As Date, ByVal Default_Filter As String, ByVal Prop_Multiple_Company_Code As Integer, ByVal Cfg_Report_Date As Integer, ByVal ChkCancel As Boolean, ByVal Var_Brand As Boolean, ByVal Var_Style As Boolean, ByVal Var_Size As Boolean, ByVal Var_Design As Boolean, ByVal Var_Colour As Boolean, ByVal Var_Gender As Boolean, ByVal Var_Material As Boolean)
        Try
            If TmpSqlTable = "" Then
                ' TmpSqlTable is ByRef; this default name is returned to the caller.
                TmpSqlTable = "TmpRep_Purc" & ModConnect.Till_Name & "Wh_Stat"
            End If

            Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & TmpSqlTable & "') and [Type] = 'U') Drop table " & TmpSqlTable
            Con.Execute(Sql)

            ' Outlet_Code comes from the HQ batch detail rows, and Closing_Stock is the HQ stock
            ' for that outlet.
            Sql = "Select MAx(BatchDtl_Outlet_Code) Outlet_Code"
            Sql += ", Max(Purc_No) As Purc_No "
            Sql += ", MAx(Purc_Ref_no)As Purc_Ref_No "
            Sql += ", Max(Purc_Inv_Dt) as Invoice_Date "
            Sql += ", MAx(Purc_Date) As Purchase_Date "
            Sql += ", MAx(Purc_Inv_No) As Purc_Inv_No "
            Sql += ", Max(Dist_Code) As Dist_code "
            Sql += ", Max(Dist_Id) as Dist_Id "
            Sql += ", Max(Dist_Name) As Dist_Name "
            Sql += ", Max(Dist_Payable_Name) As Dist_Payable_Name "
            Sql += ", Max(Purc_Net_Amt) as Net_Amt "
            Sql += ", Max(Cost) as Stock_cost "
            Sql += ", Max(Item_code) As Item_code "
            Sql += ", Max(Item_Id) as Item_Id "
            Sql += ", Max(Item_Name) as Item_Name "
            Sql += ", MAx(Brand_code) As Brand_code "
            Sql += ", Max(Brand_NAme) As Brand_NAme "
            Sql += ", MAx(Maj_code) As Maj_code "
            Sql += ", Max(Maj_Name) As Maj_Name "
            Sql += ", Max(Min_Code) As Min_code "
            Sql += ", Max(Min_Name) As Min_Name "
            Sql += ", Max(Int_Code) as Int_Code "
            Sql += ", Max(Int_Name) As Int_Name "
            If Installed_Business_Type = Relax_Business_Type.Apparel Or Installed_Business_Type = Relax_Business_Type.HyperMarket Then
                Sql += ", MAx(Var_Brand_Name) As Var_Brand_Name "
                Sql += ", Max(Var_Style_Name) As Var_Style_Name "
                Sql += ", Max(Var_Design_Code) as Var_Design_Code "
                Sql += ", Max(Var_Colour_Name) As Var_Colour_Name "
                Sql += ", Max(Var_Size_Name) As Var_Size_Name "
                Sql += ", Max(Var_Gender_Name) As Var_Gender_Name "
                Sql += ", Max(Var_Material_Name) As Var_Material_Name "
            End If
            Sql += ", Max(Hq_Dtl_Stock) As Closing_Stock "
            Sql += ", Max(Closing_Value) As Closting_Stock_Values"
            Sql += ", Sum(Purchase_Inn) as Purchase_stock,Sum(Purchase_Value) as Purchase_Value"
            ' Sto_vaue and Sti_vaue are the inner column names, and the outer query must use that
            ' exact spelling.
            Sql += ", Sum(sto) as Sto_Qty,Sum(Sto_vaue) As Sto_Value"
            Sql += ", sum(Sold_stock) as Sold_stock,Sum(Sold_Value) As Sales_Value "
            Sql += ", Sum(Sti) as Sti_Qty,Sum(Sti_vaue) as Sti_Value"
            Sql += ",Sum(other_inn) as Others_Inn,Sum(other_inn_Value) as Otherinn_Values "
            Sql += ",Sum(Others_Out) as Others_Out,Sum(other_out_Value) as OtherOut_Values "
            Sql += ",Sum(Stkupdt) as Stkupdt,Sum(Stkupdt_Value) as Stkupdt_Value "
            Sql += ",Purc_Book_type"
            Sql += " Into " & TmpSqlTable

            Sql += " from "
            Sql += " ("
            Sql += " SElect BatchDtl_Outlet_Code,stkled_batchdtl_code, Head.Purc_No,Purc_Ref_no,Purc_Inv_Dt,Purc_Inv_No,Purc_Date,Dist_code,Dist_Id,Dist_Name,Dist_Payable_Name,Head.Purc_Net_Amt,dtl.purc_net_amt as In_Purchase_value,Closing_Value,Cost,"
            Sql += " Item_code,Item_Name,Brand_code,Brand_NAme,"
            Sql += " Maj_code,Maj_Name,Min_code,Min_Name,Int_code,Int_Name"
            If Installed_Business_Type = Relax_Business_Type.Apparel Or Installed_Business_Type = Relax_Business_Type.HyperMarket Then
                Sql += ",Isnull(Var_Id,Item_Id) As Item_Id"
                Sql += ", isnull(Var_Brand_Name, '') as Var_Brand_Name"
                Sql += ", isnull(Var_Style_Name, '') as Var_Style_Name"
                Sql += ", isnull(Var_Design_Code, '') as Var_Design_Code"
                Sql += ", isnull(Var_Colour_Name, '') as Var_Colour_Name "
                Sql += ", isnull(Var_Size_Name, '') as Var_Size_Name "
                Sql += ", isnull(Var_Gender_Name, '') as Var_Gender_Name "
                Sql += ", isnull(Var_Material_Name, '') as Var_Material_Name "
            Else
                Sql += ", Item_Id"
            End If
            Sql += ",Batchdtl_recd_Qty,Hq_Dtl_Stock "
            Sql += ",Purchase_Inn ,isnull((Purchase_Inn *Cost),0) as Purchase_Value "
            Sql += ",Sto,isnull((Sto *Cost),0) Sto_vaue"
            Sql += ",Sold_Out as Sold_stock ,isnull((Sold_Out*Cost),0) as Sold_Value "
            Sql += ",STI,isnull((Sti *Cost),0) Sti_vaue"
            Sql += ", other_inn,Isnull((Other_Inn*Cost),0) other_inn_Value "
            Sql += ", Others_Out,Isnull((Others_out*Cost),0) other_out_Value "
            Sql += ", Stkupdt,isnull((Stkupdt*cost),0) as Stkupdt_Value,"
            Sql += " Head.Purc_Book_type as Purc_Book_type"
            Sql += " From tran_purc_head head "
            Sql += " Inner join Mast_Distributor on dist_code=purc_dist_code"
            Sql += " Inner join Tran_purc_dtl dtl on dtl.purc_no=head.purc_no"
            Sql += " inner join (select batchdtl_code,Batchdtl_recd_Qty,Batchdtl_Cur_Stock,"
            ' Cost is still taken from the local batch detail. BatchDtl_Code_Hq is what links the
            ' local batch to its HQ rows.
            Sql += " (batchdtl_pur_taxable+batchdtl_pur_tax_Amt) Cost,"
            Sql += "  BatchDtl_Code_Hq "
            Sql += " From mast_item_batch_dtl) Batchdtl on purc_Batchdtl_code=batchdtl_code"
            ' h returns every HQ batch detail row that shares the local row's HQ code, typically
            ' one per outlet, so each purchase line expands into one row per such row.
            ' Closing_Value here uses the HQ cost and HQ stock.
            Sql += " inner join ("
            Sql += " Select BatchDtl_Code as Hq_BatchDtl_Code, BatchDtl_Code_Hq as Hq_BatchDtl_Code_Hq,BatchDtl_Outlet_Code,Batchdtl_cur_Stock as Hq_Dtl_Stock,"
            Sql += " ((batchdtl_pur_taxable+batchdtl_pur_tax_Amt) * batchdtl_cur_Stock) as Closing_Value from Bpartner_HQ..Mast_Item_Batch_Dtl) h on Hq_BatchDtl_Code_hq = BatchDtl_Code_hq"

            Sql += " Inner join mast_item on item_code=Purc_Item_code"
            Sql += " Inner join Mast_Brand on Brand_code=Item_Brand"
            Sql += " Inner join Mast_Category_Major on Maj_code=Item_cat_Major"
            Sql += " Inner Join Mast_Category_Minor on Min_code=Item_cat_Minor"
            Sql += " Inner join Mast_category_Inter on Int_code=Item_cat_inter"


            If Installed_Business_Type = Relax_Business_Type.Apparel Or Installed_Business_Type = Relax_Business_Type.HyperMarket Then
                Sql += " Left outer join (Select Var_Code, Var_Id, Brand_Name as Var_Brand_Name, Style_Name as Var_Style_Name, Var_Design_Code, Colour_Name as Var_Colour_Name, Size_Name as Var_Size_Name, Gender_Name as Var_Gender_Name, Material_Name as Var_Material_Name, Var_Batchdtl_Code "
                Sql += " from View_item_variant_Dtl) Var on Var_Batchdtl_Code = BatchDtl_Code"
            End If

            ' This is an inner join, so only purchase lines whose HQ batch has ledger movement in
            ' range appear in the table.
            Sql += " Inner join ("
            Sql += " Select  Stkled_Item_code,stkled_batchdtl_code,"
            Sql += " case when stkled_tran_type in (3,4) And min(stkled_qty)<0 then sum(stkled_qty) *-1 else 0 end as Sold_Out,"
            ' Types 15 and 47 with a negative minimum go to STO, and types 14 and 46 with a
            ' positive minimum go to STI. These types are excluded from Others_Out, Purchase_Inn
            ' and other_inn, so no quantity is counted twice. For example, a type-15 group of −4
            ' and −1 gives STO 5.
            Sql += " case when stkled_tran_type in (15,47) And min(stkled_qty)<0 then sum(stkled_qty) *-1  else 0 end as STO,"

            Sql += " Case When stkled_tran_type Not in (3,4,15,47,34) And min(stkled_qty)<0 then sum(stkled_qty) *-1 else 0 end as Others_Out, "
            Sql += " Case When stkled_tran_type  in (1,2,42,43) And min(stkled_qty)>0 then sum(stkled_qty) else 0 end Purchase_Inn ,"
            Sql += " Case When stkled_tran_type  in (14,46) And min(stkled_qty)>0 then sum(stkled_qty) else 0 end STI,"
            Sql += " Case When stkled_tran_type Not in (1,2,42,43,14,46,34) And min(stkled_qty)>0 then sum(stkled_qty) else 0 end as other_inn,"

            Sql += " Case When stkled_tran_type in (34) and min(stkled_qty)<>0 then sum(stkled_qty) else 0 end as Stkupdt"
            Sql += " From bpartner_hq..Tran_stock_Ledger "

            If FromDt_Value <> ToDt_Value Then
                Sql += " where StkLed_Tran_Dt between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
            Else
                Sql += " where StkLed_Tran_Dt = '" & Sql_Date_Text(FromDt_Value) & "'"
            End If

            Sql += " group by Stkled_item_code,Stkled_batchdtl_code,stkled_tran_type "
            ' The ledger is matched to the HQ batch detail code, not the local code.
            Sql += "   )stock on stkled_item_code=Item_code and  stkled_batchdtl_code=hq_BatchDtl_Code"

            ' The purchase date filter uses the same From/To rule as the ledger filter.
            If FromDt_Value <> ToDt_Value Then
                Sql += " where Purc_Date between '" & Sql_Date_Text(FromDt_Value) & "' and '" & Sql_Date_Text(ToDt_Value) & "'"
            Else
                Sql += " where Purc_Date = '" & Sql_Date_Text(FromDt_Value) & "'"
            End If
            Sql += Get_MCL_Filt("and", "head.Purc_Comp", Prop_Multiple_Company_Code, "", 0, False)

            If ChkCancel = True Then
                ' When ChkCancel is set, only items created on or after the From date are kept.
                Sql += " and Item_cr_Date >='" & Sql_Date_Text(FromDt_Value) & "' "
            End If
            Sql += " And Purc_Status = 1"
            If Default_Filter <> "" Then
                Sql += " And  (" & Default_Filter & ")"
            End If
            Sql += " ) a"
            ' Grouping by outlet as well as by item, book type and batch keeps each outlet's
            ' movements in separate rows.
            Sql += " group by BatchDtl_Outlet_Code,Item_code,Purc_Book_type,Stkled_Batchdtl_Code  "
            Con.Execute(Sql)
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

End Module
