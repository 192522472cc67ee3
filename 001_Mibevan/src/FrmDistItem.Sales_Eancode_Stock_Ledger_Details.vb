' Fills the same five summary labels and the Dgv_Report grid for the item in Prop_Item_code, with
' one of three views: sales totals and period history, EAN code details, or a 180-day stock
' ledger. Each routine builds SQL text in the shared sql field. It removes the previous table of
' the same name from Con's data set, fills it again, and reads it back by that name through a
' DataView. The sales view also sets Chart_Graphe_Filed, chart_Filed_Name and Chart_Dataview for
' charting. Any exception is passed to ShowErrorMsg with the routine's name.
Imports Mibevan.ModMain
Imports System.Data.SqlClient
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Drawing.Printing
Imports System.Math
Partial Public Class FrmDistItem
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Two queries run in turn. The first gives all-time totals plus month-to-date and year-to-date
    ''' subtotals for the labels. The second gives a yearly, monthly or weekly history for the grid,
    ''' depending on which radio button is checked.
    ''' </summary>
    Private Sub Fill_Sales_Details()
        Dim DW_SalesView_Details As New DataView
        Dim TDy As New DataView
        Try

            sql = "Select Isnull(Sum(Bill_Qty+Bill_Free_Qty),0) As Tot_Qty,Isnull(Sum(bill_profit_amt),0) as Profit_Amt,"
            ' Each joined subquery yields one row per item, and that row repeats on every detail
            ' row of the outer query. Max therefore returns the subtotal once, while Sum would
            ' multiply it by the number of detail rows.
            sql = sql & " Isnull(sum(Dtl1.Bill_Net_Amt),0) As Total_Amt,Isnull(Max(This_Month_Qty),0) As This_Month_Qty,Isnull(Max(This_Month_Amt),0) As This_Month_Amt"
            sql = sql & " ,Isnull(Max(This_Year_Qty),0) As YTD_Qty,Isnull(Max(This_Year_Amt),0) As YTd_Amt"
            sql = sql & " From Tran_Sales_Dtl Dtl1 with (nolock)"
            sql = sql & " Left join ("
            sql = sql & " select Isnull(sum(Bill_Qty+Bill_Free_Qty),0) As This_Month_Qty,Isnull(Sum(dtl.Bill_Net_Amt),0) as This_Month_Amt,Bill_Item_code as icode "
            sql = sql & " From Tran_Sales_dtl Dtl with (nolock)  inner join Tran_Sales_head Head with (nolock) on head.Bill_no=Dtl.Bill_no"
            ' The month window starts on the first of the current month. The start is built as
            ' text such as year + '/3/01' for month 3 and cast to DATETIME, and the window ends at
            ' the current time.
            sql = sql & " Where Bill_item_code= " & Prop_Item_code & " And Bill_Date between CAST(CAST(YEAR(getdate()) AS VARCHAR(4))+ '/' + CAST(MONTH(getdate()) AS VARCHAR(2)) + '/01' AS DATETIME) And getdate()"
            sql = sql & " and Dtl.Bill_Comp=" & Prop_Multiple_Company_Code & " And Dtl.Bill_Loca=" & Prop_Multiple_Location_Code
            sql = sql & " Group By Bill_Item_code"
            sql = sql & " )Dtl on icode=Bill_item_code"
            sql = sql & " Left join ("
            sql = sql & " select Isnull(sum(Bill_Qty+Bill_Free_Qty),0) As This_Year_Qty,Isnull(Sum(Dtl.Bill_Net_Amt),0) as This_year_Amt,Bill_Item_code as itcode "
            sql = sql & " From Tran_Sales_dtl Dtl with (nolock) inner join Tran_Sales_head Ytd_Head with (nolock) on Ytd_Head.Bill_no=Dtl.Bill_no"
            ' The year window starts on January 1 of the current year, written as year + '/01/01'.
            sql = sql & " Where Bill_item_code= " & Prop_Item_code & "  And Bill_Date between CAST(CAST(YEAR(getdate()) AS VARCHAR(4))+ '/01'+ '/01' AS DATETIME) And getdate()"
            sql = sql & " and Dtl.Bill_Comp=" & Prop_Multiple_Company_Code & " And Dtl.Bill_Loca=" & Prop_Multiple_Location_Code
            sql = sql & " Group By Bill_Item_code"
            sql = sql & " )Dtl_year on itcode=Bill_item_code"
            ' The outer query groups by item code. An item with no detail rows for this company
            ' and location returns no row, which ends the routine at the Count check below.
            sql = sql & " where Bill_item_code=" & Prop_Item_code & " And Dtl1.Bill_Comp=" & Prop_Multiple_Company_Code & " And Dtl1.Bill_Loca=" & Prop_Multiple_Location_Code & " Group by Bill_Item_code"
            Con.Remove_DataTable("Sales_Stat_Details", False)
            Con.Fill_DataSet(Sql, "Sales_Stat_Details", False)
            TDy = New DataView(Con.Con_DataSet.Tables("Sales_Stat_Details"), "", "", DataViewRowState.CurrentRows)
            ' With no sales rows, the labels and grid keep whatever the previous view left in
            ' them.
            If TDy.Count = 0 Then Exit Sub
            Lbl_Tot_Value.Text = Format(TDy(0).Item("Total_Amt"), Format_AmtWithPaise)
            Lbl_Tot_Qty_value.Text = Format(TDy(0).Item("Tot_Qty"), Format_AmtWithPaise)
            ' This label shows year-to-date quantity and amount, joined by a comma. The next label
            ' shows month-to-date figures in the same form.
            Lbl_Tot_Last_1year_Value.Text = Format(TDy(0).Item("YTD_Qty"), Format_AmtWithPaise) & "  ,  " & Format(TDy(0).Item("YTd_Amt"), Format_AmtWithPaise)
            Lbl_tot_Last_30Days_Value.Text = Format(TDy(0).Item("This_Month_Qty"), Format_AmtWithPaise) & "  ,  " & Format(TDy(0).Item("This_Month_Amt"), Format_AmtWithPaise)
            Lbl_Tot_Profit_value.Text = Format(TDy(0).Item("Profit_Amt"), Format_AmtWithPaise)


            ' Only the leading select list depends on the mode. The shared aggregate columns are
            ' appended after this block, and the matching group/order clause follows further down.
            If Radio_year.Checked Then
                sql = "select Row_number()  over (order by year(bill_date) desc) As Sno, year(bill_Date) As [Year],"
            ElseIf Radio_Monthly.Checked Then
                sql = "select Row_number()  over (order by month(bill_date),year(bill_date) desc) As Sno, DATENAME (MONTH, DATEADD(MONTH, MONTH(Bill_date) - 1, '1900-01-01')) As [Month],Cast(DATENAME (MONTH, DATEADD(MONTH, MONTH(bill_date) - 1, '1900-01-01')) as varchar(20)) + ' - ' +cast(year(bill_date) as varchar(20)) As [year],"
            ElseIf Radio_Weekly.Checked Then
                ' Weekly mode wraps the shared aggregate query as an inner table and sums its rows
                ' again per week bucket.
                sql = "select [Month],[Year],month_week As [Week],Sum([Total Qty]) as [Total Qty],Sum([Free Qty]) As [Free Qty],Sum([Total Amt]) As [Total Amt],sum([Total Cost_value]) As [Total Cost_value],"
                sql = sql & "sum([Disc Amt]) as [Disc Amt],sum([Gst Amt]) As [Gst Amt],sum([Void Qty]) As [Void Qty],Sum(Profit_Amt) As [Profit Amt]"
                sql = sql & " From ( Select "
                ' The day of the month is passed to datepart(week, ...). Results of 4 or more
                ' collapse into bucket 4, so buckets run from 1 to 4, with 0 as the fallback.
                sql = sql & "Case when datepart(week,DATEPART(day, Bill_Date))=1 then 1 when datepart(week,DATEPART(day, Bill_Date))=2 then 2"
                sql = sql & "when datepart(week,DATEPART(day, Bill_Date))=3 then 3 when datepart(week,DATEPART(day, Bill_Date))>=4 then 4 else 0 end as month_Week,"
                sql = sql & "DATENAME (MONTH, DATEADD(MONTH, MONTH(Bill_date) - 1, '1900-01-01')) As [Month],"
                sql = sql & "year(bill_Date) As [Year],"
            End If
            sql = sql & "Isnull(Sum(Bill_Qty),0) As [Total Qty],"
            sql = sql & "Isnull(Sum(Bill_Free_Qty),0) As [Free Qty],"
            sql = sql & "Isnull(Sum(Bill_Net_Amt),0) As [Total Amt],"
            sql = sql & "Isnull(sum(Bill_Taxable_PurcAmt),0) As [Total Cost_value],"
            sql = sql & "isnull(sum(Bill_Item_Disc_Amt+Bill_Cash_Disc1_Amt+Bill_Item_Disc2_Amt+Bill_Cash_Disc2_amt),0) As [Disc Amt],"
            sql = sql & "Isnull(Sum(bill_vat_Amt),0) As [Gst Amt],"
            sql = sql & "Isnull(Sum(Bill_Void_Qty),0) As [Void Qty],"
            sql = sql & "sum(bill_profit_amt) As Profit_Amt from tran_sales_dtl Dtl with (nolock)"
            ' Bill_Date comes only from the sales header, so each detail row is joined to its bill
            ' by Bill_No.
            sql = sql & " inner join(select Bill_Date,Bill_No from tran_Sales_Head With (nolock) )Head on Head.Bill_No=Dtl.Bill_No"
            sql = sql & " where bill_item_code=" & Prop_Item_code
            sql = sql & " and Dtl.Bill_Comp=" & Prop_Multiple_Company_Code & " And Dtl.Bill_Loca=" & Prop_Multiple_Location_Code

            If Radio_year.Checked Then
                sql = sql & " group by year(bill_Date) order by year(bill_date) desc"
            ElseIf Radio_Monthly.Checked Then
                sql = sql & " group by Month(bill_Date),year(bill_Date) order by Month(bill_Date),Year(Bill_Date) desc"
            ElseIf Radio_Weekly.Checked Then
                ' The inner grouping includes bill_date, so each date gets its own week bucket
                ' before the outer query sums the buckets.
                sql = sql & " group by Month(bill_Date),year(bill_Date),bill_date"
                sql = sql & " )j "
                ' The month is matched by name, for example 'March', against the DATENAME output,
                ' with apostrophes doubled. Val turns a non-numeric year into 0, which matches no
                ' rows.
                sql = sql & " where [month]='" & cmb_Month.Text.Replace("'", "''") & "' And [Year]=" & Val(Cmb_Year.Text)
                sql = sql & " Group by month_week,[Month],[Year] order by month_week,[Month] desc"
            End If
            Con.Remove_DataTable("Sales_History_Details", False)
            Con.Fill_DataSet(Sql, "Sales_History_Details", False)
            DW_SalesView_Details = New DataView(Con.Con_DataSet.Tables("Sales_History_Details"), "", "", DataViewRowState.CurrentRows)
            ' When the history is empty, the routine exits before the chart fields are set, so
            ' they keep their earlier values.
            If DW_SalesView_Details.Count = 0 Then
                With Dgv_Report
                    .DataSource = ""
                End With
                Exit Sub
            ElseIf DW_SalesView_Details.Count > 0 Then
                With Dgv_Report
                    .DataSource = Nothing
                    ' Resetting ColumnCount clears columns left by another view before the new
                    ' table is bound.
                    .ColumnCount = 0

                    .DataSource = DW_SalesView_Details.ToTable("Sales_History_Details")
                    ' The widths address columns 1 to 3. Every mode returns at least ten columns,
                    ' so these indexes exist.
                    .Columns(1).Width = (.Width) * 0.15
                    .Columns(2).Width = (.Width) * 0.125
                    .Columns(3).Width = (.Width) * 0.125

                End With
            End If
            ' Every mode charts Total Amt. Yearly and monthly both use the "year" column as the
            ' axis; in monthly mode that column holds text such as 'March - 2023'. Weekly uses the
            ' Week bucket.
            If Radio_year.Checked = True Then
                Chart_Graphe_Filed = "year"
                chart_Filed_Name = "Total Amt"
                Chart_Dataview = DW_SalesView_Details
            ElseIf Radio_Monthly.Checked = True Then
                Chart_Graphe_Filed = "year"
                chart_Filed_Name = "Total Amt"
                Chart_Dataview = DW_SalesView_Details
            ElseIf Radio_Weekly.Checked = True Then
                Chart_Graphe_Filed = "Week"
                chart_Filed_Name = "Total Amt"
                Chart_Dataview = DW_SalesView_Details
            End If

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Sales_Details", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Shows item status, the number of EAN codes, and the selling price, MRP and net cost in the
    ''' labels, then lists the item's EAN codes in the grid.
    ''' </summary>
    Private Sub Fill_Eancode_Details()
        Dim DW_Eanview_Details As New DataView, DW_Eancode_Details As New DataView
        Try

            sql = "select Case When Item_Status=1 Then 'Active' Else 'In-Active' End As Status,Eancode_count,Item_Selling,Item_Mrp,Item_Net_Cost from mast_item"
            ' This is a left join, so an item with no EAN codes gets a null count, which the & ""
            ' below turns into an empty label.
            sql = sql & " Left join (select Count(Item_code) Eancode_count,Item_code as Itcode from Mast_Item_Eancode Where Item_code=" & Prop_Item_code
            sql = sql & " Group By Item_code )Ean on Itcode=Item_code"
            sql = sql & " Where item_code=" & Prop_Item_code
            Con.Remove_DataTable("Fill_Eancode_Details", False)
            Con.Fill_DataSet(Sql, "Fill_Eancode_Details", False)
            DW_Eanview_Details = New DataView(Con.Con_DataSet.Tables("Fill_Eancode_Details"), "", "", DataViewRowState.CurrentRows)
            ' Row 0 must exist. If the item code matches no item, indexing the empty view throws,
            ' and the Catch reports it.
            Lbl_Tot_Value.Text = DW_Eanview_Details(0).Item("Status") & ""
            Lbl_Tot_Qty_value.Text = DW_Eanview_Details(0).Item("Eancode_count") & ""
            Lbl_Tot_Last_1year_Value.Text = Format(DW_Eanview_Details(0).Item("Item_Selling"), Format_AmtWithPaise)
            Lbl_tot_Last_30Days_Value.Text = Format(DW_Eanview_Details(0).Item("Item_Mrp"), Format_AmtWithPaise)
            Lbl_Tot_Profit_value.Text = Format(DW_Eanview_Details(0).Item("Item_Net_Cost"), Format_AmtWithPaise)

            sql = "Select Row_Number() over (Order by Item_code ) as Sno,Item_eancode From Mast_Item_Eancode"
            sql = sql & " where Item_code=" & Prop_Item_code
            Con.Remove_DataTable("Fill_Barcode_Details", False)
            Con.Fill_DataSet(Sql, "Fill_Barcode_Details", False)
            ' The view is sorted on the Sno column produced by Row_Number.
            DW_Eancode_Details = New DataView(Con.Con_DataSet.Tables("Fill_Barcode_Details"), "", "Sno", DataViewRowState.CurrentRows)

            ' With no EAN codes, the grid keeps its previous content while the labels already show
            ' this item.
            If DW_Eancode_Details.Count = 0 Then Exit Sub
            If DW_Eancode_Details.Count > 0 Then
                With Dgv_Report
                    .DataSource = Nothing
                    .ColumnCount = 0
                    .DataSource = DW_Eancode_Details.ToTable("Fill_Barcode_Details")
                    ' The grid has two columns, the serial number and the code, split 30/70 of the
                    ' grid width.
                    .Columns(0).Width = (.Width) * 0.3
                    .Columns(1).Width = (.Width) * 0.7
                End With
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Eancode_Details", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Builds a ledger for the last 180 days. It starts with an opening-stock row, adds one row per
    ''' movement with a running closing balance, and ends with a closing-stock row.
    ''' </summary>
    Private Sub Fill_Stock_Ledger_Details()
        Dim CRITERIA As String = "", avail As Double
        Dim fromDate As Date, todate As Date, Ncol As Integer, RecCount As Integer = 30, Rows As Integer = 0
        Dim dw_StockView_Details As New DataView, dw_GrnView_Details As New DataView
        Try

            ' The window runs from 180 days before today to today, and the quantity label shows
            ' its start date.
            fromDate = DateAdd(DateInterval.Day, -180, Date.Today)
            todate = Date.Today
            sql = "select Case When Item_Status=1 Then 'Active' Else 'In-Active' End As Status,Item_Selling,Item_Mrp,Item_Net_Cost from mast_item"
            sql = sql & " Where item_code=" & Prop_Item_code
            Con.Remove_DataTable("Fill_Stock_Ledger_Details", False)
            Con.Fill_DataSet(Sql, "Fill_Stock_Ledger_Details", False)
            dw_GrnView_Details = New DataView(Con.Con_DataSet.Tables("Fill_Stock_Ledger_Details"), "", "", DataViewRowState.CurrentRows)
            Lbl_Tot_Value.Text = dw_GrnView_Details(0).Item("Status") & ""
            Lbl_Tot_Qty_value.Text = fromDate
            Lbl_Tot_Last_1year_Value.Text = Format(dw_GrnView_Details(0).Item("Item_Selling"), Format_AmtWithPaise)
            Lbl_tot_Last_30Days_Value.Text = Format(dw_GrnView_Details(0).Item("Item_Mrp"), Format_AmtWithPaise)
            Lbl_Tot_Profit_value.Text = Format(dw_GrnView_Details(0).Item("Item_Net_Cost"), Format_AmtWithPaise)
            'Stock Varaiable Clearr
            sql = "IF Exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo.TmpRep_" & Till_Name & "_Item_Led') and [Type] = 'U')"
            sql = sql & "Drop Table TmpRep_" & Till_Name & "_Item_Led"
            Con.Execute(sql)
            ' The procedure fills the shared Tmp_Report_Stock_Ledger; this till reads its own copy of it, taken in the same batch.
            sql = "Exec Sp_Tmp_Item_Stock_Ledger '" & Sql_Date_Text(fromDate) & "','" & Sql_Date_Text(todate) & "'," & Prop_Item_code & ""
            sql = sql & " Select * into TmpRep_" & Till_Name & "_Item_Led from Tmp_Report_Stock_Ledger"
            Con.Execute(sql)

            ' The opening balance is the sum of all ledger quantities dated before the window
            ' start, for this item, company and location. ISNULL gives 0 when there are none.
            sql = " Select Isnull(sum(stkled_qty),0) From Tran_Stock_Ledger With (noLock) Where Stkled_Tran_dt<'" & Sql_Date_Text(fromDate) & "' And Stkled_Item_code=" & Prop_Item_code & ""
            sql = sql & " and Stkled_Comp=" & Multiple_Company_Code & " and Stkled_Loca=" & Multiple_Location_Code & " "
            avail = CDbl(Con.GetValue(sql))
            ' Closing_Qty is returned empty. The running balance is computed in the grid loop, not
            ' in SQL.
            sql = "Select Stkled_Tran_Dt,Bill_time,Tran_Ref_Desc,Stkled_Qty,'' As Closing_Qty,Ctr_code,User_Id From TmpRep_" & Till_Name & "_Item_Led"
            sql = sql & " Where Stkled_Comp=" & Multiple_Company_Code & " and Stkled_Loca=" & Multiple_Location_Code & " "

            Con.Remove_DataTable("Item_Stock_Ledger", False)
            Con.Fill_DataSet(Sql, "Item_Stock_Ledger", False)
            ' The sort on Stkled_Tran_Dt sets the order the running balance follows.
            Tmpdw = New DataView(Con.Con_DataSet.Tables("Item_Stock_Ledger"), "", "Stkled_Tran_Dt", DataViewRowState.CurrentRows)
            If Tmpdw.Count = 0 Then Exit Sub
            If Tmpdw.Count > 0 Then
                With Dgv_Report
                    .DataSource = Nothing
                    ' The grid is filled cell by cell without a data source, so the columns and
                    ' headers are created here.
                    .ColumnCount = 8
                    .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
                    .Columns(0).HeaderText = "Sno"
                    .Columns(1).HeaderText = "Date"
                    .Columns(2).HeaderText = "Time"
                    .Columns(3).HeaderText = "Description"
                    .Columns(4).HeaderText = "Trans Qty"
                    .Columns(5).HeaderText = "Closing"
                    .Columns(6).HeaderText = "Counter"
                    .Columns(7).HeaderText = "User"
                    ' One extra row is added for opening stock at row 0, and movement J goes to
                    ' row J+1.
                    .RowCount = Tmpdw.Count + 1

                    .RowTemplate.MinimumHeight = 15
                    .Item(0, Rows).Value = 1
                    .Item(4, 0).Value = "Opening Stock"
                    ' The opening row puts its caption in the quantity column and the balance in
                    ' the closing column, so the first movement row can add onto it.
                    .Item(5, 0).Value = Val(avail)
                    .Rows(0).DefaultCellStyle.Font = New Font("Verdana", 8, FontStyle.Bold)

                    For J = 0 To Tmpdw.Count - 1 'For Display opening
                        Rows = J + 1
                        .Item(0, Rows).Value = Rows + 1
                        .Item(1, Rows).Value = Tmpdw(J).Item("Stkled_Tran_Dt") & ""
                        .Item(2, Rows).Value = Tmpdw(J).Item("Bill_time") & ""
                        .Item(3, Rows).Value = Tmpdw(J).Item("Tran_Ref_Desc") & ""
                        .Item(4, Rows).Value = Tmpdw(J).Item("Stkled_Qty") & ""
                        ' Each closing value is the previous row's closing plus this row's
                        ' quantity. For example, an opening of 10 followed by +5 and -3 gives 15,
                        ' then 12.
                        .Item(5, Rows).Value = Val(.Item(5, Rows - 1).Value) + Val(.Item(4, Rows).Value)
                        .Item(6, Rows).Value = Tmpdw(J).Item("Ctr_code") & ""
                        .Item(7, Rows).Value = Tmpdw(J).Item("User_Id") & ""
                    Next
                    ' A final row is added after the loop. Rows now points to it, and it copies
                    ' the last running balance as the closing stock.
                    .Rows.Add()
                    Rows = Rows + 1
                    .Item(4, Rows).Value = "Closing Stock"
                    .Item(5, Rows).Value = .Item(5, Rows - 1).Value

                    .Rows(Rows).DefaultCellStyle.Font = New Font("verdana", 8, FontStyle.Bold)
                    .Columns(5).DefaultCellStyle.Font = New Font("verdana", 8, FontStyle.Bold)
                    ' Column_Sort_Disable is applied to the grid once all rows are filled.
                    Column_Sort_Disable(Dgv_Report)


                End With
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Stock_Ledger_Details", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub


End Class
