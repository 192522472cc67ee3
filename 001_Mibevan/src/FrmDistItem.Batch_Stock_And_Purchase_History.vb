' Fills the item screen's summary labels and report grid from SQL Server, either with per-batch
' stock or with purchase history for the item in `Prop_Item_code`, limited to the current company
' and location. Each method builds its SQL text in the shared `Sql` field and loads the result
' into a named table in `Con.Con_DataSet`. It then reads that table through a DataView. Both
' methods write to the same five labels and the same grid, so whichever runs last decides what
' they show. The purchase method also leaves the grid's view and two column names in shared chart
' fields.
Option Explicit On
Option Strict Off

Partial Public Class FrmDistItem
    Inherits System.Windows.Forms.Form

#Region "Declaration"


#End Region

    ''' <summary>
    ''' Shows stock levels first and then one grid row per batch. Item min and max stock go into the
    ''' value and quantity labels. Current and damaged stock go into the two period labels.
    ''' </summary>
    Private Sub Fill_Batch_Stock_Details()
        Dim Dv_Batch_Det As New DataView
        Dim Dv_Batch_Stock As New DataView
        Try
            Sql = "Select Item_min_stock,Item_Max_Stock,Isnull(Stock,0) As cur_Stock,Isnull(" & _
                    "Damage_Stock,0) As Damage_Stock from mast_item"
            ' The inner join on the batch totals means an item with no batch rows for this company
            ' and location returns no row. The method then clears the labels and the grid and
            ' exits.
            Sql += " inner join (Select sum(batch_cur_Stock) Stock,sum(batch_damage_Stock) As Damage_Stock,Batch_Item_code from mast_item_batch"
            ' The sums cover only batches of the current company and location, so the same item
            ' can show different totals at another location.
            Sql += " Where Batch_Comp= " & Prop_Multiple_Company_Code & " And Batch_loca = " & Prop_Multiple_Location_Code
            Sql += " Group by Batch_Item_code)Batch on Batch_item_code=Item_code"
            Sql += " Where batch_item_code=" & Prop_Item_code

            ' The table is removed before it is filled again under the same name, so each call
            ' reads only the rows from this query.
            Con.Remove_DataTable("Fill_Stock_Details", False)
            Con.Fill_DataSet(Sql, "Fill_Stock_Details", False)

            Dv_Batch_Stock = New DataView(Con.Con_DataSet.Tables("Fill_Stock_Details"), "", "", DataViewRowState.CurrentRows)
            If Dv_Batch_Stock.Count = 0 Then
                Lbl_Tot_Value.Text = ""
                Lbl_Tot_Qty_value.Text = ""
                Lbl_Tot_Last_1year_Value.Text = ""
                Lbl_tot_Last_30Days_Value.Text = ""
                Lbl_Tot_Profit_value.Text = ""
                Dgv_Report.DataSource = Nothing
                Exit Sub
            End If

            ' The min and max values are shown as plain text, while the stock amounts use the
            ' `Format_AmtWithPaise` format.
            Lbl_Tot_Value.Text = Dv_Batch_Stock(0)("Item_Min_Stock") & ""
            Lbl_Tot_Qty_value.Text = Dv_Batch_Stock(0)("Item_Max_Stock") & ""
            Lbl_Tot_Last_1year_Value.Text = Format(Dv_Batch_Stock(0)("Cur_Stock"), Format_AmtWithPaise)
            Lbl_tot_Last_30Days_Value.Text = Format(Dv_Batch_Stock(0)("Damage_Stock"), Format_AmtWithPaise)
            ' The checks run in order, so an item above its maximum is flagged "Stock Dumping"
            ' even if it is also below its minimum. For example, current 120 with max 100 gives
            ' dumping, and current 5 with min 10 and max 100 gives shortage. Both comparisons use
            ' `Cur_Stock`, which is the summed current stock before damage is subtracted.
            If Dv_Batch_Stock(0)("Cur_Stock") > Dv_Batch_Stock(0)("Item_Max_Stock") Then
                Lbl_Tot_Profit_value.Text = "Stock Dumping"
                Lbl_Tot_Profit_value.BackColor = Color.Red
            ElseIf Dv_Batch_Stock(0)("cur_stock") < Dv_Batch_Stock(0)("Item_Min_Stock") Then
                Lbl_Tot_Profit_value.Text = "Shortage Stock"
                Lbl_Tot_Profit_value.BackColor = Color.Red
            Else
                Lbl_Tot_Profit_value.Text = "Normal"
                Lbl_Tot_Profit_value.BackColor = Color.Green
            End If

            ' Each batch gets its cost from its latest detail row, meaning the highest
            ' `batchdtl_code` for that batch. "Cur Stock" here is current stock minus damaged
            ' stock. For example, 50 current and 4 damaged shows 46.
            Sql = "Select Row_Number() over (Order by batch_code ) as Sno,Batch_Selling as [ Selling  ],Batch_Mrp as Mrp,Cost as [ Net Cost ],(Batch_Cur_Stock-Batch_Damage_Stock) As [Cur Stock],Batch_Damage_Stock as [Damage Stock],Batch_Batch_no As [Batch No],batch_Pkd_dt as [Pkd Dt],"
            Sql += "Batch_Exp_Dt as [Exp Dt],Batch_Cust_Off as [Customer Offer],Batch_Ws_Price1 as [Ws Price1],Batch_Ws_Price2 as [Ws Price2],batch_Ws_price3 as [Ws Price3] From MasT_Item_Batch "
            Sql += "inner join ("
            Sql += "  select batchdtl_pur_taxable as cost,batchdtl_batch_code from mast_item_Batch_dtl where batchdtl_code in ("
            Sql += " select max(batchdtl_code)  from mast_item_batch_dtl "
            Sql += " where batchdtl_item_code=" & Prop_Item_code
            Sql += " And Batchdtl_comp=" & Prop_Multiple_Company_Code & " and Batchdtl_loca=" & Prop_Multiple_Location_Code
            Sql += " group by batchdtl_batch_code))batch_dtl on batchdtl_batch_code=batch_code"
            Sql += " where batch_Item_code=" & Prop_Item_code
            Sql += " And Batch_Comp=" & Prop_Multiple_Company_Code & " and Batch_loca=" & Prop_Multiple_Location_Code

            Con.Remove_DataTable("Fill_Batch_Details", False)
            Con.Fill_DataSet(Sql, "Fill_Batch_Details", False)

            Dv_Batch_Det = New DataView(Con.Con_DataSet.Tables("Fill_Batch_Details"), "", "Sno", DataViewRowState.CurrentRows)
            ' If no batch rows are returned, the method exits with the grid unchanged, while the
            ' labels already show this item's stock.
            If Dv_Batch_Det.Count = 0 Then Exit Sub
            If Dv_Batch_Det.Count > 0 Then
                With Dgv_Report
                    ' Unbinding and clearing the columns first stops columns from an earlier,
                    ' differently shaped table from staying in the grid. `ToTable` binds a copy of
                    ' the rows in `Sno` order.
                    .DataSource = Nothing
                    .ColumnCount = 0
                    .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
                    .DataSource = Dv_Batch_Det.ToTable("Fill_Batch_Details")
                End With
            End If

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Batch_Stock_Details", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Fills the labels with purchase totals and then fills the grid with purchase history. The
    ''' grid is grouped by year or by month, or shows one row per purchase line, depending on which
    ''' radio button is checked.
    ''' </summary>
    Private Sub Fill_Purchase_History_Details()
        Dim Dv_Batch_Det As New DataView
        Dim Dv_Batch_Stock As New DataView
        Try
            ' Returns one row per item. Totals run over all of the item's purchase lines.
            ' Month-to-date and year-to-date figures come from two left-joined subqueries that
            ' each return at most one row per item. `Max` passes those single values through the
            ' outer group by, and `Isnull` turns a missing period into 0.
            Sql = "Select Isnull(Sum(purc_Recd_Qty+Purc_Free_Qty),0) As Tot_Qty,Isnull(Sum(Purc_Free_Qty),0) As Tot_Free_Qty,"
            Sql += " Isnull(sum(Dtl1.purc_Net_Amt),0) As Total_Amt,Isnull(Max(This_Month_Qty),0) As This_Month_Qty,Isnull(Max(This_Month_Amt),0) As This_Month_Amt"
            Sql += " ,Isnull(Max(This_Year_Qty),0) As YTD_Qty,Isnull(Max(This_Year_Amt),0) As YTd_Amt"
            Sql += " From Tran_Purc_Dtl Dtl1 with (nolock)"
            Sql += " Left join ("
            Sql += " select Isnull(sum(purc_Recd_Qty+Purc_Free_Qty),0) As This_Month_Qty,Isnull(Sum(dtl.purc_Net_Amt),0) as This_Month_Amt,Purc_Item_code as icode "
            Sql += " From Tran_Purc_dtl Dtl with (nolock)  inner join Tran_purc_head Head with (nolock) on head.Purc_no=Dtl.Purc_no"
            ' The month start is built as text in the form "year/month/01" and cast to a datetime.
            ' The window then runs from that date to the current moment.
            Sql += " Where purc_item_code=" & Prop_Item_code & " And Purc_Date between CAST(CAST(YEAR(getdate()) AS VARCHAR(4))+ '/' + CAST(MONTH(getdate()) AS VARCHAR(2)) + '/01' AS DATETIME) And getdate()"
            Sql += " And dtl.Purc_comp=" & Prop_Multiple_Company_Code & " And dtl.Purc_Loca=" & Prop_Multiple_Location_Code
            Sql += " Group By purc_Item_code"
            Sql += " )Dtl on icode=purc_item_code"
            Sql += " Left join ("
            Sql += " select Isnull(sum(purc_Recd_Qty+Purc_Free_Qty),0) As This_Year_Qty,Isnull(Sum(Dtl.purc_Net_Amt),0) as This_year_Amt,Purc_Item_code as itcode "
            Sql += " From Tran_Purc_dtl Dtl with (nolock) inner join Tran_purc_head Ytd_Head with (nolock) on Ytd_Head.Purc_no=Dtl.Purc_no"
            ' The year window starts at January 1 of the current year, built the same way.
            Sql += " Where purc_item_code=" & Prop_Item_code & " And Purc_Date between CAST(CAST(YEAR(getdate()) AS VARCHAR(4))+ '/01'+ '/01' AS DATETIME) And getdate()"
            Sql += " And dtl.Purc_comp=" & Prop_Multiple_Company_Code & " And dtl.Purc_Loca=" & Prop_Multiple_Location_Code
            Sql += " Group By purc_Item_code"
            Sql += " )Dtl_year on itcode=purc_item_code"
            Sql += " where purc_item_code=" & Prop_Item_code & " And Dtl1.Purc_comp=" & Prop_Multiple_Company_Code & " And Dtl1.Purc_Loca=" & Prop_Multiple_Location_Code & " Group by Purc_Item_code"

            Con.Remove_DataTable("Purchase_Stat_Details", False)
            Con.Fill_DataSet(Sql, "Purchase_Stat_Details", False)

            Dv_Batch_Stock = New DataView(Con.Con_DataSet.Tables("Purchase_Stat_Details"), "", "", DataViewRowState.CurrentRows)
            ' If the item has no purchases, no row comes back, so the labels and the grid keep
            ' what they showed before.
            If Dv_Batch_Stock.Count = 0 Then Exit Sub

            Lbl_Tot_Value.Text = Format(Dv_Batch_Stock(0)("Total_Amt"), Format_AmtWithPaise)
            Lbl_Tot_Qty_value.Text = Format(Dv_Batch_Stock(0)("Tot_Qty"), Format_AmtWithPaise)
            ' The year and month labels each show the quantity and the amount separated by a
            ' comma. Both are formatted with the amount format.
            Lbl_Tot_Last_1year_Value.Text = Format(Dv_Batch_Stock(0)("YTD_Qty"), Format_AmtWithPaise) & "  ,  " & Format(Dv_Batch_Stock(0)("YTd_Amt"), Format_AmtWithPaise)
            Lbl_tot_Last_30Days_Value.Text = Format(Dv_Batch_Stock(0)("This_Month_Qty"), Format_AmtWithPaise) & "  ,  " & Format(Dv_Batch_Stock(0)("This_Month_Amt"), Format_AmtWithPaise)

            ' Averages ROI and profit by dividing each sum by the row count. For example, ROI
            ' values of 10 and 20 give 15. This covers all of the item's batch detail rows, and
            ' the two results are joined into one text value.
            Sql = "select (cast(Sum(batchdtl_ROI)/count(*) As varchar(10)) + '  , ' + Cast(sum(batchdtl_profit)/count(*) as varchar(10))) from mast_item_batch_dtl "
            Sql += "where batchdtl_item_code=" & Prop_Item_code & " Group by batchdtl_item_code "
            Lbl_Tot_Profit_value.Text = Con.GetValue(Sql)

            ' The year and monthly branches write only the leading select columns, ending in a
            ' comma. The shared aggregate block below completes the select, and the group-by is
            ' added at the end. The weekly branch builds a complete ungrouped query with one row
            ' per purchase line.
            If Radio_year.Checked Then
                Sql = "select Row_number()  over (order by year(Purc_date) desc) As Sno, year(Purc_date) As [Year],"
            ElseIf Radio_Monthly.Checked Then
                ' Month names come from adding (month − 1) months to a fixed January date and
                ' taking `DATENAME`. For example, month 3 gives "March". Rows are ordered by month
                ' and then by year, newest year first.
                Sql = "select Row_number()  over (order by month(Purc_date),year(Purc_date) desc) As Sno, DATENAME (MONTH, DATEADD(MONTH, MONTH(Purc_date) - 1, '1900-01-01')) As [Month],Cast(DATENAME (MONTH, DATEADD(MONTH, MONTH(Purc_date) - 1, '1900-01-01')) as varchar(20)) + ' - ' +cast(year(Purc_date) as varchar(20)) As [year],"
            ElseIf Radio_Weekly.Checked Then
                Sql = "Select Row_Number() over (order by head.purc_no) As Sno,  Dist_Name As [     Dist Name  ], Purc_Ref_No As [Grn No], Purc_Date As [Grn Date], Purc_Inv_No As [Invoice No], "
                Sql += " Purc_Inv_Dt As [Invoice Date],"
                Sql += " Dtl.Purc_Recd_Qty As [Recd Qty], Dtl.Purc_Free_Qty As [Free Qty], Dtl.Purc_Cost AS [Basic Cost], BatchDtl_Pur_Taxable As [Purchase Taxable], BatchDtl_Pur_Tax_Amt AS [Tax Amt], Purc_Selling as [Selling], "
                Sql += " Purc_Mrp as [Mrp],(BatchDtl_Pur_Tax_Amt+BatchDtl_Pur_Taxable) As [Net Cost],"
                Sql += " Dtl.Purc_Item_Disc_Perc As [Item Disc%], Dtl.Purc_Item_Disc2_Perc As [Scheme Disc%], Dtl.Purc_Vat_Perc AS [GST%], "
                Sql += " Purc_Cash_Disc1_Perc As [Cash Disc%], Dtl.Purc_Net_Amt  As [Net Amt] "
                Sql += " from tran_purc_dtl Dtl with (nolock) inner join (Select Purc_Dist_Code, Purc_No, Purc_Ref_No, Purc_Date, Purc_Inv_No, Purc_Inv_Dt, Purc_Cash_Disc1_Perc "
                Sql += " from tran_purc_head with (nolock)) head on Head.Purc_No = Dtl.Purc_No "
                Sql += " inner join (Select Dist_Code, Dist_Name from mast_distributor with (nolock)) dist on Dist_Code = Purc_Dist_Code "
                Sql += " inner join (Select BatchDtl_Code, BatchDtl_Batch_Code, BatchDtl_Pur_Taxable, BatchDtl_Pur_Tax_Amt "
                Sql += " from mast_item_batch_dtl with (nolock)) Batch on batchdtl_code = purc_batchdtl_code inner join (Select Batch_Code, Batch_Selling, "
                Sql += " Batch_Mrp from mast_item_batch with (nolock)) BatchSum on Batch_code = BatchDtl_Batch_Code "
                Sql += " Where purc_item_code=" & Prop_Item_code & " "
                Sql += " And Purc_comp=" & Prop_Multiple_Company_Code & " And Purc_Loca=" & Prop_Multiple_Location_Code
            End If

            If Radio_Weekly.Checked = False Then
                ' These aggregate columns, the from clause and the where clause serve only the
                ' grouped year and monthly queries.
                Sql += "Isnull(Sum(Purc_Recd_Qty),0) As [Total Qty],"
                Sql += "Isnull(Sum(Purc_Free_Qty),0) As [Free Qty],"
                Sql += "Isnull(Sum(Purc_Basic_Amt),0) As [Basic Amt],"
                Sql += "Isnull(Sum(Purc_Net_Amt),0) As [Total Amt],"
                Sql += "isnull(sum(Purc_Item_Disc_Amt+Purc_Cash_Disc1_Amt+Purc_Item_Disc2_Amt+Purc_Cash_Disc2_amt),0) As [Disc Amt],"
                Sql += "Isnull(Sum(Purc_vat_Amt),0) As [Gst Amt],"
                Sql += "Isnull(Sum(Purc_Cess_Amt),0) As [Cess Amt],"
                Sql += "Isnull(sum(Purc_AddlCess_Amt),0) As [AddlCess Amt]"
                Sql += " from Tran_purc_dtl Dtl with (nolock)"
                Sql += " inner join(select Purc_Date,Purc_No from Tran_Purc_Head With (nolock) )Head on Head.Purc_No=Dtl.Purc_No"
                Sql += " where Purc_item_code=" & Prop_Item_code
                Sql += " and Dtl.Purc_Comp=" & Prop_Multiple_Company_Code & " And Dtl.Purc_Loca=" & Prop_Multiple_Location_Code
            End If

            If Radio_year.Checked Then
                ' The group-by must match the leading columns chosen above. Otherwise SQL Server
                ' rejects the non-aggregated year or month columns.
                Sql += " group by year(Purc_Date) order by year(Purc_Date) desc"
            ElseIf Radio_Monthly.Checked Then
                Sql += " group by Month(Purc_Date),year(Purc_Date) order by Month(Purc_Date),Year(Purc_Date) desc"
            End If

            Con.Remove_DataTable("Fill_Purchase_History_Details", False)
            Con.Fill_DataSet(Sql, "Fill_Purchase_History_Details", False)

            Dv_Batch_Det = New DataView(Con.Con_DataSet.Tables("Fill_Purchase_History_Details"), "", "", DataViewRowState.CurrentRows)
            If Dv_Batch_Det.Count = 0 Then Exit Sub
            If Dv_Batch_Det.Count > 0 Then
                With Dgv_Report
                    .DataSource = Nothing
                    .ColumnCount = 0
                    .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
                    .DataSource = Dv_Batch_Det.ToTable("Fill_Purchase_History_Details")
                    ' Columns 1 to 3 take 15%, 12.5% and 12.5% of the grid width. For example, an
                    ' 800-pixel grid gives widths of 120, 100 and 100. Every mode returns more
                    ' than four columns, so these indexes exist.
                    .Columns(1).Width = .Width * 0.15
                    .Columns(2).Width = .Width * 0.125
                    .Columns(3).Width = .Width * 0.125
                End With
                ' Names the quantity column for the chart, since the weekly query calls it "Recd
                ' Qty" and the grouped queries call it "Total Qty".
                If Radio_Weekly.Checked Then
                    chart_Filed_Name = "Recd Qty"
                Else
                    chart_Filed_Name = "Total Qty"
                End If
                Chart_Graphe_Filed = "sno"
                ' The chart fields are set only when rows are returned. An empty result leaves the
                ' previous view and column names in place.
                Chart_Dataview = Dv_Batch_Det
            End If


        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Purchase_History_Details", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

End Class
