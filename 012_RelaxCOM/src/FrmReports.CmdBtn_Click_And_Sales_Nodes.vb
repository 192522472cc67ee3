' Prepares the data behind the reports form, then builds the report tree that the user picks
' reports from. CmdBtn_Click reads the variant settings, loads the branch list into Branch_Dv, and
' drops the previous temp table named by TmpSqlTable. It then rebuilds a per-till temp table for
' the chosen Prop_Tran_Type: bill-wise sales, item-wise sales or stock ledger. The Is_Var_* flags
' it sets decide which variant columns go into the item and stock tables. The tree is enabled only
' when this preparation succeeds. Fill_Nodes_Billwise and Fill_Nodes_Itemwise add the keyed parent
' and child nodes for the bill-wise and item-wise report trees.
Imports System.Drawing.Printing
Imports System.Data.SqlClient

Partial Public Class FrmReports
    Inherits System.Windows.Forms.Form

#Region "Declaration"
#Region "General Declarations"
#End Region
#Region "Variant Declarations"
#End Region
#End Region
#Region "Extra Properties"
#Region "Transaction Type"
#End Region
#End Region
#Region "Common for Report"
    ''' <summary>
    ''' Rebuilds the report's source data from the chosen date range and report type. The variant
    ''' flags are set before the item and stock branches read them to pick their columns, so that
    ''' step must stay first. The temp table name is built from Till_Name, so each till works on its
    ''' own copy. On any exception the tree is disabled, so no report node can be picked over a
    ''' half-built table.
    ''' </summary>
    Private Sub CmdBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim StrSql As String
        Dim Var_Conf_Dv As New DataView
        StrSql = ""
        Try
            ' Variant settings matter only for these two business types; for any other type the
            ' Is_Var_* flags are not touched here.
            If (Installed_Business_Type = Relax_Business_Type.HyperMarket) Or (Installed_Business_Type = Relax_Business_Type.Apparel) Then
                ' Max over all variant heads gives one row, and a column is non-zero if any head
                ' enables that variant level.
                StrSql = "Select Max(Var_Brand_Conf) as Var_Brand_Conf"
                StrSql &= ", Max(Var_Style_Conf) as Var_Style_Conf"
                StrSql &= ", Max(Var_Design_Conf) as Var_Design_Conf"
                StrSql &= ", Max(Var_Colour_Conf) as Var_Colour_Conf"
                StrSql &= ", Max(Var_Size_Conf) as Var_Size_Conf"
                StrSql &= " from Bpartner..Mast_Item_Variant_Head with (nolock)"
                ' The old table is removed before the fill, so the view built next sees only this
                ' query's row.
                con.Remove_DataTable("Mast_Assign_Variant_Type", False)
                con.Fill_DataSet(StrSql, "Mast_Assign_Variant_Type", False)
                Var_Conf_Dv = New DataView(Con_DataSet.Tables("Mast_Assign_Variant_Type"), "", "", DataViewRowState.CurrentRows)
                If Var_Conf_Dv.Count > 0 Then
                    ' Appending "" turns a DBNull into an empty string, and Val of an empty string
                    ' is 0, so a null setting counts as off. This method only ever sets these
                    ' flags to True and never sets them back to False.
                    If Val(Var_Conf_Dv.Item(0)("Var_Brand_Conf") & "") <> 0 Then
                        Is_Var_Brand = True
                    End If
                    If Val(Var_Conf_Dv.Item(0)("Var_Style_Conf") & "") <> 0 Then
                        Is_Var_Style = True
                    End If
                    If Val(Var_Conf_Dv.Item(0)("Var_Design_Conf") & "") <> 0 Then
                        Is_Var_Design = True
                    End If
                    If Val(Var_Conf_Dv.Item(0)("Var_Colour_Conf") & "") <> 0 Then
                        Is_Var_Colour = True
                    End If
                    If Val(Var_Conf_Dv.Item(0)("Var_Size_Conf") & "") <> 0 Then
                        Is_Var_Size = True
                    End If
                    ' Is_Var_Avail is True when at least one of the five variant levels is on.
                    If Is_Var_Brand = True Or Is_Var_Style = True Or Is_Var_Design = True Or Is_Var_Colour = True Or Is_Var_Size = True Then
                        Is_Var_Avail = True
                    End If
                End If
            End If

            ' Union all keeps duplicate rows, so an outlet code that also appears as an active
            ' branch (Branch_Status = 1) shows up twice in Branch_Dv.
            StrSql = "Select Outlet_Code as Branch_Code, Outlet_Id as Branch_Id from Bpartner..Info_Outlet"
            StrSql &= " union all "
            StrSql &= "Select Branch_Code, Branch_Id from Bpartner..Mast_Branch where Branch_Status = 1"
            con.Remove_DataTable("Rep_Branch_List", False)
            con.Fill_DataSet(StrSql, "Rep_Branch_List", False)
            Branch_Dv = New DataView(Con_DataSet.Tables("Rep_Branch_List"), "", "", DataViewRowState.CurrentRows)

            ' Drops the table left by an earlier run, which may belong to a different report type
            ' than the one now being built.
            If TmpSqlTable <> String.Empty Then
                Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & TmpSqlTable & "') and [Type] = 'U') Drop table " & TmpSqlTable
                con.Execute(Sql)
            End If

            ' Bill-wise: one row per sales head, with the payment amounts renamed to short names
            ' such as Cash and CreditCard.
            If Prop_Tran_Type = Reports_Type.Bill_Wise Then
                TmpSqlTable = "TmpRep_" & Till_Name & "_Sal"
                ' SELECT INTO fails in SQL Server if the target table already exists, so the table
                ' is dropped again under its new name first.
                Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & TmpSqlTable & "') and [Type] = 'U') Drop table " & TmpSqlTable
                con.Execute(Sql)
                Sql = "Select"
                Sql &= " Bill_Outlet_Code as Outlet_Code, Branch_ID, Branch_Name, Bill_Date "
                Sql &= ", Bill_Cash_Amt as Cash, Bill_Cheque_Amt as Cheque, Bill_Credit_Amt as Credit, Bill_Card_Amt as CreditCard, Bill_Coupon_Amt as Coupon, Bill_Due_Amt as DueBill"
                Sql &= ", Bill_Basic_Amt, Bill_Item_Disc_Amt, Bill_Item_Disc2_Amt, Bill_Cash_Disc1_Amt, Bill_Cash_Disc2_Amt"
                Sql &= ", Bill_Redeem_Dis_amt, Bill_Exchange_amt, Bill_Vat_Amt, Bill_Round_Off_Amt, Bill_Paym_SrvChrg_Amt, Bill_Net_Amt"
                ' Profit percentage is taken on the net amount less VAT. For example, profit 20,
                ' net 130 and VAT 30 give 20*100/100 = 20. When net equals VAT, the divisor falls
                ' back to 1, so the result is profit*100 rather than a divide-by-zero error.
                Sql &= ", (Bill_Profit_Amt * 100) / case when (Bill_Net_Amt-Bill_Vat_Amt) <> 0 then (Bill_Net_Amt-Bill_Vat_Amt) else 1 end as Bill_Profit_Perc"
                Sql &= ", Bill_Profit_Amt, Bill_Total_Qty"
                Sql &= ", Bill_Book_Type, Bill_No, Bill_Ref_No, Bill_Time, User_Id, Ctr_Code"
                Sql &= " into " & TmpSqlTable
                Sql &= " from tran_sales_head with (nolock) "
                Sql &= " inner join view_branch on Branch_code = Bill_Outlet_Code"
                ' A range uses the inclusive between filter, and a single day uses equality. Both
                ' compare against yyyyMMdd text formatted with the invariant culture, so the
                ' string does not depend on the machine's locale.
                If DtpFromDt.Value.Date <> DtpToDt.Value.Date Then
                    Sql &= " where bill_date between '" & DtpFromDt.Value.Date.ToString("yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture) & "' and '" & DtpToDt.Value.Date.ToString("yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture) & "'"
                Else
                    Sql &= " where bill_date = '" & DtpFromDt.Value.Date.ToString("yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture) & "'"
                End If
                con.Execute(Sql)

            ElseIf Prop_Tran_Type = Reports_Type.Item_Wise Then
                TmpSqlTable = "TmpRep_" & Till_Name & "_ProdSal"
                Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & TmpSqlTable & "') and [Type] = 'U') Drop table " & TmpSqlTable
                con.Execute(Sql)
                Sql = "Select "
                Sql &= " Bill_Outlet_Code as Outlet_Code"
                Sql &= ", Bill_Date"
                Sql &= ", Bill_Book_Type"
                Sql &= ", Bill_Item_Code"
                If (Installed_Business_Type = Relax_Business_Type.HyperMarket) Or (Installed_Business_Type = Relax_Business_Type.Apparel) Then
                    ' Gives the variant's id when a matching variant row exists, and falls back to
                    ' the item's own id otherwise.
                    Sql &= ", isnull(Var_Id, Item_Id) as Item_Id"
                Else
                    Sql &= ", Item_Id"
                End If
                Sql &= ", Item_Name"
                Sql &= ", Item_Type"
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
                Sql &= ", Bill_Qty"
                Sql &= ", Bill_Void_Qty"
                Sql &= ", Bill_Free_Qty"
                Sql &= ", (Bill_Profit_Amt * 100) / case when (Bill_Net_Amt-Bill_Vat_Amt) <> 0 then (Bill_Net_Amt-Bill_Vat_Amt) else 1 end as Bill_Profit_Perc"
                Sql &= ", Bill_Profit_Amt"
                Sql &= ", Bill_Basic_Amt"
                Sql &= ", Bill_Item_Disc_Amt"
                Sql &= ", Bill_Item_Disc2_Amt"
                Sql &= ", Bill_Vat_Amt"
                Sql &= ", Bill_Cash_Disc1_Amt"
                Sql &= ", Bill_Cash_Disc2_Amt"
                Sql &= ", Bill_Exchange_amt"
                Sql &= ", Bill_Net_Amt"
                Sql &= ", Bill_Void_Amt"
                ' Each variant column is added only when its flag is on, so the temp table's
                ' column set changes with the variant settings.
                If (Installed_Business_Type = Relax_Business_Type.HyperMarket) Or (Installed_Business_Type = Relax_Business_Type.Apparel) Then
                    If Is_Var_Brand = True Then
                        Sql &= ", isnull(Var_Brand_Name, '') as Var_Brand_Name"
                    End If
                    If Is_Var_Style = True Then
                        Sql &= ", isnull(Var_Style_Name, '') as Var_Style_Name"
                    End If
                    If Is_Var_Design = True Then
                        Sql &= ", isnull(Var_Design_Code, '') as Var_Design_Code"
                    End If
                    If Is_Var_Colour = True Then
                        Sql &= ", isnull(Var_Colour_Name, '') as Var_Colour_Name"
                    End If
                    If Is_Var_Size = True Then
                        Sql &= ", isnull(Var_Size_Name, '') as Var_Size_Name"
                    End If
                End If
                Sql &= " into " & TmpSqlTable
                Sql &= " from Tran_sales_dtl Dtl with (nolock)"
                ' The item join is inner, so a sales line whose item code is missing from
                ' Mast_Item is left out. The master joins that follow are outer, so a missing
                ' manufacturer, brand or category only leaves those columns null.
                Sql &= " inner join (Select Item_Code, Item_ID, Item_Name, Item_Type, Item_Mfr, Item_Brand, Item_Cat_Major, Item_Cat_Minor, Item_Cat_Inter From BPartner..Mast_Item with (nolock)) Item on Item_Code = Bill_Item_code"
                Sql &= " Left outer join (Select Mfr_Code, Mfr_Id, Mfr_Name from BPartner..Mast_Mfr with (nolock)) Mfr on Mfr_Code = Item_Mfr"
                Sql &= " Left outer join (Select Brand_Code, Brand_Id, Brand_Name from BPartner..mast_Brand with (nolock)) Brand on Brand_Code = Item_Brand"
                Sql &= " Left outer join (Select Maj_Code, Maj_ID, Maj_Name from BPartner..Mast_Category_Major with (nolock)) Major on Maj_Code = Item_Cat_Major"
                Sql &= " Left outer join (Select Min_Code, Min_ID, Min_Name from BPartner..Mast_Category_Minor with (nolock)) Minor on Min_Code = Item_Cat_Minor"
                Sql &= " Left outer join (Select Int_Code, Int_ID, Int_Name from BPartner..Mast_Category_Inter with (nolock)) Inter on Int_Code = Item_Cat_Inter"
                If (Installed_Business_Type = Relax_Business_Type.HyperMarket) Or (Installed_Business_Type = Relax_Business_Type.Apparel) Then
                    ' The variant join needs both the outlet and the batch to match, which ties
                    ' each sales line to the variant of the batch it was sold from.
                    Sql &= " Left outer join (Select Var_Outlet_Code, Var_Code, Var_Id, Brand_Name as Var_Brand_Name, Style_Name as Var_Style_Name, Var_Design_Code, Colour_Name as Var_Colour_Name, Size_Name as Var_Size_Name, Var_BatchSum_Code from View_item_variant_Dtl) Var on Var_Outlet_Code = Bill_Outlet_Code and Var_BatchSum_Code = Bill_Batch_Code"
                End If
                If DtpFromDt.Value.Date <> DtpToDt.Value.Date Then
                    Sql &= " where bill_date between '" & DtpFromDt.Value.Date.ToString("yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture) & "' and '" & DtpToDt.Value.Date.ToString("yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture) & "'"
                Else
                    Sql &= " where bill_date = '" & DtpFromDt.Value.Date.ToString("yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture) & "'"
                End If
                con.Execute(Sql)

            ElseIf Prop_Tran_Type = Reports_Type.Stock_Wise Then
                TmpSqlTable = "TmpRep_" & Till_Name & "_Stk"
                Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & TmpSqlTable & "') and [Type] = 'U') Drop table " & TmpSqlTable
                con.Execute(Sql)
                Sql = "Sp_Stock_Ledger '" & Format(DtpFromDt.Value, "MM/dd/yyyy") & "', '" & Format(DtpToDt.Value, "MM/dd/yyyy") & "'"
                con.Execute(Sql)
                Sql = "Select"
                Sql &= " BatchDtl_Outlet_Code as Outlet_Code"
                Sql &= ", Stk.Item_Code"
                If (Installed_Business_Type = Relax_Business_Type.HyperMarket) Or (Installed_Business_Type = Relax_Business_Type.Apparel) Then
                    Sql &= ", isnull(Var_Id, Stk.Item_Id) as Item_Id"
                Else
                    Sql &= ", Stk.Item_Id"
                End If
                Sql &= ", Stk.Item_Name"
                Sql &= ", BatchDtl_Batch_Code"
                Sql &= ", Batch_Selling"
                Sql &= ", Batch_Mrp"
                Sql &= ", Batch_Batch_No"
                Sql &= ", Batch_Book_type"
                Sql &= ", Batch_Exp_Dt"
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
                Sql &= ", opn_qty"
                Sql &= ", trn_qty_in"
                Sql &= ", trn_qty_out"
                Sql &= ", clo_qty"
                ' CmbStkOn's selected item picks the valuation. Every branch names its columns
                ' opn_amt, trn_amt_in, trn_amt_out and clo_amt, so later code always sees the same
                ' names. For example, with id 3, a clo_qty of 10 and a BatchDtl_Pur_Net_WTHOUT_Tax
                ' of 5 give a clo_amt of 50.
                If Val(CmbStkOn.Items(CmbStkOn.SelectedIndex).itemdata_id) = 2 Then
                    ' Id 2 takes the net amounts as stored in the ledger instead of multiplying
                    ' quantity by a rate.
                    Sql &= ", opn_Netamt as opn_amt"
                    Sql &= ", trn_Netamt_in as trn_amt_in"
                    Sql &= ", trn_Netamt_out as trn_amt_out"
                    Sql &= ", clo_Netamt as clo_amt"
                Else
                    If Val(CmbStkOn.Items(CmbStkOn.SelectedIndex).itemdata_id) = 3 Then
                        Sql &= ", opn_qty * BatchDtl_Pur_Net_WTHOUT_Tax as opn_amt"
                        Sql &= ", trn_qty_in * BatchDtl_Pur_Net_WTHOUT_Tax as trn_amt_in"
                        Sql &= ", trn_qty_out * BatchDtl_Pur_Net_WTHOUT_Tax as trn_amt_out"
                        Sql &= ", clo_qty * BatchDtl_Pur_Net_WTHOUT_Tax as clo_amt"
                    Else
                        If Val(CmbStkOn.Items(CmbStkOn.SelectedIndex).itemdata_id) = 4 Then
                            Sql &= ", opn_qty * BatchDtl_Pur_Net_WTH_Tax as opn_amt"
                            Sql &= ", trn_qty_in * BatchDtl_Pur_Net_WTH_Tax as trn_amt_in"
                            Sql &= ", trn_qty_out * BatchDtl_Pur_Net_WTH_Tax as trn_amt_out"
                            Sql &= ", clo_qty * BatchDtl_Pur_Net_WTH_Tax as clo_amt"
                        Else
                            If Val(CmbStkOn.Items(CmbStkOn.SelectedIndex).itemdata_id) = 5 Then
                                Sql &= ", opn_qty * Batch_Latest_MRP as opn_amt"
                                Sql &= ", trn_qty_in * Batch_Latest_MRP as trn_amt_in"
                                Sql &= ", trn_qty_out * Batch_Latest_MRP as trn_amt_out"
                                Sql &= ", clo_qty * Batch_Latest_MRP as clo_amt"
                            Else
                                If Val(CmbStkOn.Items(CmbStkOn.SelectedIndex).itemdata_id) = 6 Then
                                    Sql &= ", opn_qty * Batch_Latest_Selling as opn_amt"
                                    Sql &= ", trn_qty_in * Batch_Latest_Selling as trn_amt_in"
                                    Sql &= ", trn_qty_out * Batch_Latest_Selling as trn_amt_out"
                                    Sql &= ", clo_qty * Batch_Latest_Selling as clo_amt"
                                Else
                                    ' Any id not matched above falls back to the ledger's own
                                    ' amount columns.
                                    Sql &= ", opn_amt"
                                    Sql &= ", trn_amt_in"
                                    Sql &= ", trn_amt_out"
                                    Sql &= ", clo_amt"
                                End If
                            End If
                        End If
                    End If
                End If
                If (Installed_Business_Type = Relax_Business_Type.HyperMarket) Or (Installed_Business_Type = Relax_Business_Type.Apparel) Then
                    If Is_Var_Brand = True Then
                        Sql &= ", isnull(Var_Brand_Name, '') as Var_Brand_Name"
                    End If
                    If Is_Var_Style = True Then
                        Sql &= ", isnull(Var_Style_Name, '') as Var_Style_Name"
                    End If
                    If Is_Var_Design = True Then
                        Sql &= ", isnull(Var_Design_Code, '') as Var_Design_Code"
                    End If
                    If Is_Var_Colour = True Then
                        Sql &= ", isnull(Var_Colour_Name, '') as Var_Colour_Name"
                    End If
                    If Is_Var_Size = True Then
                        Sql &= ", isnull(Var_Size_Name, '') as Var_Size_Name"
                    End If
                End If
                Sql &= " into " & TmpSqlTable
                Sql &= " from Tmp_Stock_ledger Stk"
                ' As in the item-wise table, the item join is inner, so ledger rows without a
                ' master item are dropped. The batch, age and variant joins are outer.
                Sql &= " inner join (Select Item_Code, Item_Id, Item_Name, Item_Mfr, Item_Brand, Item_Cat_Major, Item_Cat_Minor, Item_Cat_Inter from Bpartner..Mast_Item) Item on Item.Item_Code = Stk.Item_Code"
                Sql &= " Left outer join (Select Mfr_Code, Mfr_Id, Mfr_Name from Bpartner..Mast_Mfr with (nolock)) Mfr on Mfr_Code = Item_Mfr"
                Sql &= " Left outer join (Select Brand_Code, Brand_Id, Brand_Name from Bpartner..mast_Brand with (nolock)) Brand on Brand_Code = Item_Brand"
                Sql &= " Left outer join (Select Maj_Code, Maj_ID, Maj_Name from Bpartner..Mast_Category_Major with (nolock)) Major on Maj_Code = Item_Cat_Major"
                Sql &= " Left outer join (Select Min_Code, Min_ID, Min_Name from Bpartner..Mast_Category_Minor with (nolock)) Minor on Min_Code = Item_Cat_Minor"
                Sql &= " Left outer join (Select Int_Code, Int_ID, Int_Name from Bpartner..Mast_Category_Inter with (nolock)) Inter on Int_Code = Item_Cat_Inter"
                Sql &= " Left outer join (Select Batch_Outlet_Code, Batch_Code, Batch_Selling, Batch_Mrp, Batch_Batch_No, Batch_Book_type, Batch_Exp_Dt, Batch_Variant_Code from Mast_Item_Batch with (nolock)) Batch on Batch_Outlet_Code = BatchDtl_Outlet_Code and Batch_Code = BatchDtl_Batch_Code"
                Sql &= " left outer join Vw_Batch_Stock_Age on Max_BatchDtl_Outlet_Code = BatchDtl_Outlet_Code and Max_BatchDtl_Code = BatchDtl_Code"
                If (Installed_Business_Type = Relax_Business_Type.HyperMarket) Or (Installed_Business_Type = Relax_Business_Type.Apparel) Then
                    ' Here the variant is found through the batch's Batch_Variant_Code, not
                    ' through the outlet and batch pair used for sales.
                    Sql &= " Left outer join (Select Var_Code, Var_Id, Brand_Name as Var_Brand_Name, Style_Name as Var_Style_Name, Var_Design_Code, Colour_Name as Var_Colour_Name, Size_Name as Var_Size_Name, Var_BatchSum_Code from View_item_variant_Dtl) Var on Var_Code = Batch_Variant_Code"
                End If
                con.Execute(Sql)

            End If

            ' The tree is enabled only after the temp table has been built. SendKeys moves focus
            ' on with a Tab keystroke.
            Tv_RepBar.Enabled = True
            SendKeys.Send("{Tab}")
        Catch Ex As Exception
            Tv_RepBar.Enabled = False
            Call ShowErrorMsg(Me.Name, "CmdBtn_Click", Ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region
#Region "Fill Treenodes"
    ''' <summary>
    ''' Adds three bold top-level nodes: the bill summary, cash and card. Each gets a monthly and a
    ''' daily child. Each parent's Name must be set before it is added, because the children are
    ''' attached by looking up the parent with Nodes(key).
    ''' </summary>
    Private Sub Fill_Nodes_Billwise()
        Try
            Dim tnFirst As New TreeNode
            With tnFirst
                .Text = "Summary"
                .Name = "BillSum"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            ' The same variable is then pointed at a new TreeNode, so each Add receives a separate
            ' node object.
            Tv_RepBar.Nodes.Add(tnFirst)
            tnFirst = New TreeNode
            With tnFirst
                .Text = "Cash"
                .Name = "CashSum"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(tnFirst)
            tnFirst = New TreeNode
            With tnFirst
                .Text = "Card"
                .Name = "CardSum"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(tnFirst)
            With Tv_RepBar
                ' Nodes(key) searches only the top-level collection. If top-level nodes with these
                ' keys already exist, the first match gets the children, because this method adds
                ' nodes without clearing the tree.
                .Nodes("BillSum").Nodes.Add("MonSum", "Monthly Summary")
                .Nodes("BillSum").Nodes.Add("DailySum", "Daily Summary")
                .Nodes("CashSum").Nodes.Add("MonCash", "Monthly Summary")
                .Nodes("CashSum").Nodes.Add("Cash", "Daily Summary")
                .Nodes("CardSum").Nodes.Add("MonCreditCard", "Monthly Summary")
                .Nodes("CardSum").Nodes.Add("CreditCard", "Daily Summary")
                ' Expands every parent so that all report choices show without a click. The tree's
                ' regular font applies to the children, while the parents keep their own bold
                ' NodeFont.
                .ExpandAll()
                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With
        Catch Ex As Exception
            Call ShowErrorMsg(Me.Name, "Fill_Nodes_Billwise", Ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the item-wise tree with two bold parents. The product summary holds six summaries,
    ''' covering product, manufacturer, brand and three category levels. The group summary holds
    ''' five, the same list without product.
    ''' </summary>
    Private Sub Fill_Nodes_Itemwise()
        Try
            Dim tnFirst As New TreeNode
            With tnFirst
                .Text = "Summary"
                .Name = "ProdSum"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(tnFirst)
            tnFirst = New TreeNode
            With tnFirst
                .Text = "Group Summary"
                .Name = "ProdGrpSum"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(tnFirst)
            With Tv_RepBar
                ' This child has the same key, "ProdSum", as its parent. The later
                ' Nodes("ProdSum") lookups still reach the parent, because they search only the
                ' tree's top-level collection.
                .Nodes("ProdSum").Nodes.Add("ProdSum", "Product Summary")
                .Nodes("ProdSum").Nodes.Add("MfrSum", "Mfr Summary")
                .Nodes("ProdSum").Nodes.Add("BrandSum", "Brand Summary")
                .Nodes("ProdSum").Nodes.Add("MajorSum", "Major Summary")
                .Nodes("ProdSum").Nodes.Add("MinorSum", "Minor Summary")
                .Nodes("ProdSum").Nodes.Add("InterSum", "Inter Summary")

                .Nodes("ProdGrpSum").Nodes.Add("MfrGrpSum", "Mfr Summary")
                .Nodes("ProdGrpSum").Nodes.Add("BrandGrpSum", "Brand Summary")
                .Nodes("ProdGrpSum").Nodes.Add("MajorGrpSum", "Major Summary")
                .Nodes("ProdGrpSum").Nodes.Add("MinorGrpSum", "Minor Summary")
                .Nodes("ProdGrpSum").Nodes.Add("InterGrpSum", "Inter Summary")

                ' Settings match the bill-wise tree: all expanded, regular-weight tree font, and
                ' whole-row selection.
                .ExpandAll()
                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With
        Catch Ex As Exception
            Call ShowErrorMsg(Me.Name, "Fill_Nodes_Itemwise", Ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region
End Class
