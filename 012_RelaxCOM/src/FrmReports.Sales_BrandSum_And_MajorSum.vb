' Builds two sales summary reports, one grouped by brand and one by major category, by composing
' an aggregate SQL query over the temporary sales table, loading it into a named DataTable and
' giving a sorted view to a freshly created report control. Both methods run the same steps: read
' the default and branch filters, pick a column layout, append WHERE conditions, group, fill the
' dataset, then rebuild MyRep with columns matching that layout. A non-empty branch filter gives
' detailed quantity and amount totals, while an empty one gives net amount plus one pivot column
' per branch in Branch_Dv. They share the form-level Sql, MyRep, Branch_Dv, TmpSqlTable and
' drill-down fields, and rows drill down to a "ProdSum" report through Drill_Down_Report.
Imports System.Data.SqlClient


Partial Public Class FrmReports
    Inherits System.Windows.Forms.Form

#Region "Sales Report"
    ''' <summary>
    ''' The SELECT list and the report columns added later must stay in step, because both branch on
    ''' the same BranchSql test and each added column names a field the query returns.
    ''' </summary>
    Private Sub Report_BrandSum()
        Dim BranchSql, OrderBySql, Enter_Or_Where_Condition As String
        Dim BrandSum_Dv As New DataView
        ' Tracks whether the next condition needs " where " or " and ", so conditions can be
        ' appended in any combination.
        Enter_Or_Where_Condition = ""
        OrderBySql = ""
        Try
            'Qty and Amount Calculation
            OrderBySql = Get_Default_Filter()
            ' An empty result here switches both the query and the report columns to the
            ' per-branch pivot layout.
            BranchSql = Get_Branch_Filter()
            Sql = "Select "
            Sql += " Brand_Code"
            Sql += ", Brand_Id"
            Sql += ", Brand_Name"
            If BranchSql <> "" Then
                Sql += ", Sum(Bill_Qty) as Bill_Qty"
                Sql += ", Sum(Bill_Free_Qty) as Bill_Free_Qty"
                Sql += ", Sum(Bill_Net_Amt) as Bill_Net_Amt"
                Sql += ", Sum(Bill_Basic_Amt) as Bill_Basic_Amt"
                Sql += ", Sum(Bill_Item_Disc_Amt) as Bill_Item_Disc_Amt, Sum(Bill_Item_Disc2_Amt) as Bill_Item_Disc2_Amt"
                Sql += ", Sum(Bill_Cash_Disc1_Amt) as Bill_Cash_Disc1_Amt, Sum(Bill_Cash_Disc2_Amt) as Bill_Cash_Disc2_Amt"
                Sql += ", Sum(Bill_Exchange_amt) as Bill_Exchange_amt"
                Sql += ", Sum(Bill_Vat_Amt) as Bill_Vat_Amt"
                Sql += ", Sum(Bill_Void_Qty) as Bill_Void_Qty"
                Sql += ", Sum(Bill_Void_Amt) Void_Amt"
                Sql += ", Sum(Bill_Profit_Amt) as Bill_Profit_Amt"
                ' Profit percent is taken on net minus VAT, for example profit 150, net 1100, VAT
                ' 100 gives 150 * 100 / 1000 = 15; when that base sums to zero it divides by 1 to
                ' avoid a division error.
                Sql += ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(Bill_Net_Amt - Bill_Vat_Amt) <> 0 then Sum(Bill_Net_Amt - Bill_Vat_Amt) else 1 end as Bill_Profit_Perc"
            Else
                Sql += ", Sum(Bill_Net_Amt) as Bill_Net_Amt"
                For cnt As Integer = 0 To Branch_Dv.Count - 1
                    ' Outlet_Code is compared with Val of Branch_Code, so a non-numeric code
                    ' becomes 0; the alias is Branch_Id with spaces turned to underscores, for
                    ' example "Main Shop" becomes Main_Shop, and must equal the field name added
                    ' to the report below.
                    Sql += ", Sum(case when Outlet_Code = " & Val(Branch_Dv(cnt)("Branch_Code") & "") & " then Bill_Net_Amt else 0 end) as " & Quote_Column_Alias((Branch_Dv(cnt)("Branch_Id") & "").ToString().Replace(" ", "_"))
                Next
            End If
            Sql += " from " & TmpSqlTable
            Enter_Or_Where_Condition = " where "
            ' A positive book type becomes the first condition, after which further conditions
            ' join with " and ".
            If Drill_Down_Report_Book_Type > 0 Then
                Sql += " where Bill_Book_Type = " & Drill_Down_Report_Book_Type
                Enter_Or_Where_Condition = " and "
            End If
            If BranchSql <> "" Then
                Sql += Enter_Or_Where_Condition & BranchSql
                Enter_Or_Where_Condition = " and "
            Else
                ' With no branch filter this placeholder keeps the where/and bookkeeping uniform;
                ' under SQL comparison rules it also drops rows whose outlet_code is NULL.
                Sql += Enter_Or_Where_Condition & " outlet_code = outlet_code"
                Enter_Or_Where_Condition = " and "
            End If
            ' The default filter is appended as a WHERE condition before GROUP BY, not as an
            ' ordering clause.
            If OrderBySql <> "" Then Sql += Enter_Or_Where_Condition & OrderBySql

            Sql += " Group by "
            Sql += " Brand_Code"
            Sql += ", Brand_Id"
            Sql += ", Brand_Name"

            ' The old table is dropped first so the refill carries only the current query's
            ' columns, since the two layouts return different columns.
            con.Remove_DataTable("Sales_BrandSum_Report", False)
            con.Fill_DataSet(Sql, "Sales_BrandSum_Report", False)

            ' The view has no row filter and is sorted by Brand_Name, whatever order the query
            ' returned.
            BrandSum_Dv = New DataView(Con_DataSet.Tables("Sales_BrandSum_Report"), "", "Brand_Name", DataViewRowState.CurrentRows)

            ' The previous report control is disposed only outside a drill-down; while
            ' Drill_Down_Report_Query is set the old one stays and the new one is placed on top.
            If Drill_Down_Report_Query = String.Empty And MyRep Is Nothing = False Then MyRep.Dispose()

            MyRep = New ZendeNo.Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            ' The stored query has the literal book type swapped for the @Book@ placeholder; when
            ' the book type is zero or less no such condition was written, so nothing is replaced.
            MyRep.Report_Query = Replace(Sql, "Bill_Book_Type = " & Drill_Down_Report_Book_Type, "Bill_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "Bill_Book_Type"
            MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            MyRep.Report_View = BrandSum_Dv
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Brand Sales Summary"
            MyRep.Report_Period = Get_Report_Period(Me.DtpFromDt.Value, Me.DtpToDt.Value)
            ' The {0} slot takes the Brand_Code of the chosen row, which then opens the ProdSum
            ' report type.
            MyRep.Report_Drill_Down_Query = "Brand_Code = '{0}'"
            MyRep.Report_Drill_Down_Param = "Brand_Code"
            MyRep.Report_Drill_Down_Report_Type = "ProdSum"

            ' Brand_Code is added with zero width; the drill-down settings above name this column
            ' as their parameter.
            MyRep.Add("Brand_Code", "BrandCode", 0, True, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
            MyRep.Add("Brand_Id", "Brand Id", 80, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
            MyRep.Add("Brand_Name", "Brand Name", 250, False, "", "", "L", True, False, "", 0, False, 0.0, False, "", False)

            ' The same BranchSql test as the query decides which columns exist, so these additions
            ' only name fields the result actually has.
            If BranchSql <> "" Then
                MyRep.Add("Bill_Qty", "Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                MyRep.Add("Bill_Free_Qty", "Free Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                MyRep.Add("Bill_Net_Amt", "Item Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                MyRep.Add("Bill_Basic_Amt", "Basic Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)

                ' Exchange amount is always queried; only metal-shop installs show it at width
                ' 100, others add it at zero width.
                If Installed_Business_Type = Relax_Business_Type.MetalShop Then
                    MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                Else
                    MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                End If

                MyRep.Add("Bill_Vat_Amt", "Vat Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                MyRep.Add("Bill_Void_Qty", "Void Qty", 80, False, "", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                MyRep.Add("Void_Amt", "Void Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                MyRep.Add("Bill_Profit_Amt", "Profit Amt", 80, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                ' Profit percent gets no "Sum" summary, since adding per-row percentages would not
                ' give the overall percentage.
                MyRep.Add("Bill_Profit_Perc", "Profit %", 80, False, "#0.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
            Else
                MyRep.Add("Bill_Net_Amt", "Item Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                For cnt As Integer = 0 To Branch_Dv.Count - 1
                    ' The field name is built the same way as the SQL alias, while the caption
                    ' keeps the raw Branch_Id with its spaces.
                    MyRep.Add((Branch_Dv(cnt)("Branch_Id") & "").ToString().Replace(" ", "_"), CStr(Branch_Dv(cnt)("Branch_Id") & ""), 100, False, "#0.00", "Sum", "R", False, True, "", 0, False, 0.0, False, "", False)
                Next
            End If

            ' Runs only after the view, query and every column are set, so the report sees the
            ' full configuration.
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()

            ' Each new MyRep gets its own handler, routing row drill-downs to Drill_Down_Report.
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ' Any failure while building the query, filling the table or setting up the report
            ' ends here and the method returns.
            ShowErrorMsg(Me.Name, "Report_BrandSum", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Same steps as Report_BrandSum but grouped by Maj_Code, Maj_Id and Maj_Name, filling
    ''' Sales_MajorSum_Report and sorting by Maj_Name; a change to one method usually needs matching
    ''' in the other.
    ''' </summary>
    Private Sub Report_MajorSum()
        Dim BranchSql, OrderBySql, Enter_Or_Where_Condition As String
        Dim MajorSum_Dv As New DataView
        Enter_Or_Where_Condition = ""
        OrderBySql = ""
        Try
            'Qty and Amount Calculation
            OrderBySql = Get_Default_Filter()
            BranchSql = Get_Branch_Filter()
            Sql = "Select "
            Sql += " Maj_Code"
            Sql += ", Maj_Id"
            Sql += ", Maj_Name"
            ' A non-empty branch filter selects the detailed totals; an empty one selects the
            ' per-branch pivot below.
            If BranchSql <> "" Then
                Sql += ", Sum(Bill_Qty) as Bill_Qty"
                Sql += ", Sum(Bill_Free_Qty) as Bill_Free_Qty"
                Sql += ", Sum(Bill_Net_Amt) as Bill_Net_Amt"
                Sql += ", Sum(Bill_Basic_Amt) as Bill_Basic_Amt"
                Sql += ", Sum(Bill_Item_Disc_Amt) as Bill_Item_Disc_Amt, Sum(Bill_Item_Disc2_Amt) as Bill_Item_Disc2_Amt"
                Sql += ", Sum(Bill_Cash_Disc1_Amt) as Bill_Cash_Disc1_Amt, Sum(Bill_Cash_Disc2_Amt) as Bill_Cash_Disc2_Amt"
                Sql += ", Sum(Bill_Exchange_amt) as Bill_Exchange_amt"
                Sql += ", Sum(Bill_Vat_Amt) as Bill_Vat_Amt"
                Sql += ", Sum(Bill_Void_Qty) as Bill_Void_Qty"
                Sql += ", Sum(Bill_Void_Amt) Void_Amt"
                Sql += ", Sum(Bill_Profit_Amt) as Bill_Profit_Amt"
                ' Profit over net minus VAT, with a divisor of 1 when that base sums to zero.
                Sql += ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(Bill_Net_Amt - Bill_Vat_Amt) <> 0 then Sum(Bill_Net_Amt - Bill_Vat_Amt) else 1 end as Bill_Profit_Perc"
            Else
                Sql += ", Sum(Bill_Net_Amt) as Bill_Net_Amt"
                For cnt As Integer = 0 To Branch_Dv.Count - 1
                    ' The alias comes from Branch_Id with spaces as underscores and must match the
                    ' report field added in the pivot branch below.
                    Sql += ", Sum(case when Outlet_Code = " & Val(Branch_Dv(cnt)("Branch_Code") & "") & " then Bill_Net_Amt else 0 end) as " & Quote_Column_Alias((Branch_Dv(cnt)("Branch_Id") & "").ToString().Replace(" ", "_"))
                Next
            End If
            Sql += " from " & TmpSqlTable
            Enter_Or_Where_Condition = " where "
            ' A positive book type opens the WHERE clause; later conditions then join with " and
            ' ".
            If Drill_Down_Report_Book_Type > 0 Then
                Sql += " where Bill_Book_Type = " & Drill_Down_Report_Book_Type
                Enter_Or_Where_Condition = " and "
            End If
            If BranchSql <> "" Then
                Sql += Enter_Or_Where_Condition & BranchSql
                Enter_Or_Where_Condition = " and "
            Else
                ' Keeps a WHERE clause present so the default filter can follow with " and ".
                Sql += Enter_Or_Where_Condition & " outlet_code = outlet_code"
                Enter_Or_Where_Condition = " and "
            End If
            If OrderBySql <> "" Then Sql += Enter_Or_Where_Condition & OrderBySql

            Sql += " Group by "
            Sql += " Maj_Code"
            Sql += ", Maj_Id"
            Sql += ", Maj_Name"

            ' The old table is dropped so the refill holds only this query's columns.
            con.Remove_DataTable("Sales_MajorSum_Report", False)
            con.Fill_DataSet(Sql, "Sales_MajorSum_Report", False)

            MajorSum_Dv = New DataView(Con_DataSet.Tables("Sales_MajorSum_Report"), "", "Maj_Name", DataViewRowState.CurrentRows)

            ' Outside a drill-down the prior report control is disposed before a new one replaces
            ' it.
            If Drill_Down_Report_Query = String.Empty And MyRep Is Nothing = False Then MyRep.Dispose()

            MyRep = New ZendeNo.Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            ' The literal book type condition is replaced by the @Book@ placeholder for reuse by
            ' the report control.
            MyRep.Report_Query = Replace(Sql, "Bill_Book_Type = " & Drill_Down_Report_Book_Type, "Bill_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "Bill_Book_Type"
            MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            MyRep.Report_View = MajorSum_Dv
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Major Category Sales Summary"
            MyRep.Report_Period = Get_Report_Period(Me.DtpFromDt.Value, Me.DtpToDt.Value)
            ' Drill-down fills {0} with the row's Maj_Code and opens the ProdSum report type.
            MyRep.Report_Drill_Down_Query = "Maj_Code = '{0}'"
            MyRep.Report_Drill_Down_Param = "Maj_Code"
            MyRep.Report_Drill_Down_Report_Type = "ProdSum"

            ' Maj_Code is added at zero width and is the column named as the drill-down parameter.
            MyRep.Add("Maj_Code", "MajorCode", 0, True, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
            MyRep.Add("Maj_Id", "Major Id", 80, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
            MyRep.Add("Maj_Name", "Major Name", 250, False, "", "", "L", True, False, "", 0, False, 0.0, False, "", False)

            If BranchSql <> "" Then
                MyRep.Add("Bill_Qty", "Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                MyRep.Add("Bill_Free_Qty", "Free Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                MyRep.Add("Bill_Net_Amt", "Item Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                MyRep.Add("Bill_Basic_Amt", "Basic Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)

                ' Exchange amount is visible only for metal-shop installs and zero-width
                ' otherwise.
                If Installed_Business_Type = Relax_Business_Type.MetalShop Then
                    MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                Else
                    MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                End If

                MyRep.Add("Bill_Vat_Amt", "Vat Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                MyRep.Add("Bill_Void_Qty", "Void Qty", 80, False, "", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                MyRep.Add("Void_Amt", "Void Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                MyRep.Add("Bill_Profit_Amt", "Profit Amt", 80, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                ' Percent column has no "Sum" summary, as summed percentages are meaningless.
                MyRep.Add("Bill_Profit_Perc", "Profit %", 80, False, "#0.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
            Else
                MyRep.Add("Bill_Net_Amt", "Item Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                For cnt As Integer = 0 To Branch_Dv.Count - 1
                    ' One report column per branch, named like the SQL alias and captioned with
                    ' the raw Branch_Id.
                    MyRep.Add((Branch_Dv(cnt)("Branch_Id") & "").ToString().Replace(" ", "_"), CStr(Branch_Dv(cnt)("Branch_Id") & ""), 100, False, "#0.00", "Sum", "R", False, True, "", 0, False, 0.0, False, "", False)
                Next
            End If

            ' Executes once every property and column is configured.
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()

            ' Attaches drill-down handling to the newly created MyRep.
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_MajorSum", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

End Class
