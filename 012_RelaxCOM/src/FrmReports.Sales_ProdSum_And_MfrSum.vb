' Builds two sales summaries, one per product and one per manufacturer, from the temporary table
' named by TmpSqlTable. Each method composes an aggregate SQL query and loads it into a named
' DataTable in Con_DataSet. It then hands a sorted DataView and its column definitions to a new
' Bp_Report control docked in Pan_Rep. Both follow the same order: read the filters, build the
' select list, the where clause and the group by, fill, then set up the report and execute it.
' With a branch filter the report shows totals of quantities, discounts, VAT, voids and profit;
' without one it shows net amount plus a column for each row of Branch_Dv. The form-level Sql,
' MyRep and Drill_Down_Report_* fields are shared, and manufacturer rows drill into the product
' summary.
Imports Bp_Panel
Imports ZendeNo
Partial Public Class FrmReports
    Inherits System.Windows.Forms.Form


#Region " Product Sales Summary , Manufacturer Sales Summary "


    ''' <summary>
    ''' Each optional variant column is added under the same conditions in three places: the select
    ''' list, the Group by and the report columns. Changing one place without the others breaks
    ''' either the SQL grouping or the column binding.
    ''' </summary>
    Private Sub Report_ProdSum()
        Dim Dv As New DataView
        Dim Sql_Conditions As String = ""
        Dim Default_Filter As String = ""
        Dim BrFilter As String

        Try

            ' Both filters are appended to the where clause as raw text. An empty branch filter
            ' switches the whole report to the per-branch column layout.
            Default_Filter = Get_Default_Filter()
            BrFilter = Get_Branch_Filter()

            Sql = "Select "
            Sql += " Bill_Item_Code"
            Sql += ", Item_Id"
            Sql += ", Item_Name"


            ' Variant columns appear only for HyperMarket or Apparel installs, each behind its own
            ' flag. isnull turns a missing variant into an empty string, so those rows group
            ' together.
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                If Is_Var_Brand = True Then Sql += ", isnull(Var_Brand_Name, '') as Var_Brand_Name"
                If Is_Var_Style = True Then Sql += ", isnull(Var_Style_Name, '') as Var_Style_Name"
                If Is_Var_Design = True Then Sql += ", isnull(Var_Design_Code, '') as Var_Design_Code"
                If Is_Var_Colour = True Then Sql += ", isnull(Var_Colour_Name, '') as Var_Colour_Name"
                If Is_Var_Size = True Then Sql += ", isnull(Var_Size_Name, '') as Var_Size_Name"
            End If

            If BrFilter <> "" Then

                Sql += ", Sum(Bill_Qty) as Bill_Qty"
                Sql += ", Sum(Bill_Free_Qty) as Bill_Free_Qty"
                Sql += ", Sum(Bill_Net_Amt) as Bill_Net_Amt"
                Sql += ", Sum(Bill_Basic_Amt) as Bill_Basic_Amt"
                Sql += ", Sum(Bill_Item_Disc_Amt) as Bill_Item_Disc_Amt, Sum(Bill_Item_Disc2_Amt) as Bill_Item_Disc2_Amt"
                Sql += ", Sum(Bill_Cash_Disc1_Amt) as Bill_Cash_Disc1_Amt, Sum(Bill_Cash_Disc2_Amt) as Bill_Cash_Disc2_Amt"
                Sql += ", Sum(Bill_Exchange_amt) as Bill_Exchange_amt"
                Sql += ", Sum(Bill_Vat_Amt) as Bill_Vat_Amt"
                Sql += ", Sum(Bill_Void_Qty) as Bill_Void_Qty"
                Sql += ", Sum(Bill_Void_Amt) as Void_Amt"
                Sql += ", Sum(Bill_Profit_Amt) as Bill_Profit_Amt"

                ' Profit % is profit divided by net minus VAT, and a divisor of 1 is used when
                ' that is zero. Example: profit 25, net 115, VAT 15 gives 25*100/100 = 25. If net
                ' equals VAT the result is profit*100.
                Sql += ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(Bill_Net_Amt - Bill_Vat_Amt) <> 0 then Sum(Bill_Net_Amt - Bill_Vat_Amt) else 1 end as Bill_Profit_Perc"

            Else

                Sql += ", Sum(Bill_Net_Amt) as Bill_Net_Amt"

                ' Each branch gets a column that sums net amount only where Outlet_Code equals
                ' that branch's code (Val gives 0 for non-numeric text). The alias is the
                ' Branch_Id with spaces turned into underscores, so "Main Store" becomes
                ' Main_Store. The loop at 160 uses the same name to bind the report column.
                For I As Integer = 0 To Branch_Dv.Count - 1

                    Sql += ", Sum(case when Outlet_Code = " & Val(Branch_Dv(I)("Branch_Code") & "") & " then Bill_Net_Amt else 0 end) as " & Quote_Column_Alias((Branch_Dv(I)("Branch_Id") & "").ToString.Replace(" ", "_"))

                Next

            End If

            Sql += " from " & TmpSqlTable

            ' Sql_Conditions holds the connector for the next predicate. It is " where " until the
            ' first predicate is written and " and " afterwards, so each optional block joins
            ' correctly whichever of them apply.
            Sql_Conditions = " where "

            ' A non-empty drill-down condition, such as the Mfr_Code = '...' text from the
            ' manufacturer report, always comes first in the where clause.
            If Drill_Down_Report_Query <> String.Empty Then
                Sql += " where " & Drill_Down_Report_Query
                Sql_Conditions = " and "
            End If

            ' The book type is filtered only when it is positive; 0 or below means all book types.
            If Drill_Down_Report_Book_Type > 0 Then
                Sql += Sql_Conditions & " Bill_Book_Type = " & Drill_Down_Report_Book_Type
                Sql_Conditions = " and "
            End If

            If BrFilter <> "" Then
                Sql += Sql_Conditions & BrFilter
                Sql_Conditions = " and "
            Else
                ' The always-true outlet predicate makes sure a where clause exists, so
                ' Default_Filter can always be joined with " and ". Under SQL comparison rules it
                ' also drops rows whose outlet_code is null.
                Sql += Sql_Conditions & " outlet_code = outlet_code"
                Sql_Conditions = " and "
            End If

            If Default_Filter <> "" Then Sql += Sql_Conditions & Default_Filter

            Sql += " Group by "
            Sql += " Bill_Item_Code"
            Sql += ", Item_Id"
            Sql += ", Item_Name"

            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                If Is_Var_Brand = True Then Sql += ", isnull(Var_Brand_Name, '')"
                If Is_Var_Style = True Then Sql += ", isnull(Var_Style_Name, '')"
                If Is_Var_Design = True Then Sql += ", isnull(Var_Design_Code, '')"
                If Is_Var_Colour = True Then Sql += ", isnull(Var_Colour_Name, '')"
                If Is_Var_Size = True Then Sql += ", isnull(Var_Size_Name, '')"
            End If

            ' The named table is cleared before Fill_DataSet reloads it. The view is then sorted
            ' by Item_Name over current rows.
            con.Remove_DataTable("Sales_ProdSum_Report")
            con.Fill_DataSet(Sql, "Sales_ProdSum_Report")
            Dv = New DataView(Con_DataSet.Tables("Sales_ProdSum_Report"), "", "Item_Name", DataViewRowState.CurrentRows)

            ' The previous report control is disposed only for a top-level run. During a
            ' drill-down the old control stays, and the new one is placed on top of it.
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then MyRep.Dispose()

            MyRep = New Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            ' The stored query swaps the literal book-type predicate for the @Book@ token; for
            ' example, book type 3 turns "Bill_Book_Type = 3" into "Bill_Book_Type = @Book@". When
            ' no book type was applied, nothing is replaced.
            MyRep.Report_Query = Replace(Sql, "Bill_Book_Type = " & Drill_Down_Report_Book_Type, "Bill_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "Bill_Book_Type"
            MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            MyRep.Report_View = Dv
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Product Sales Summary"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            ' The drill-down template receives the row's Bill_Item_Code in place of {0} and names
            ' ProdDetail as the report type to open.
            MyRep.Report_Drill_Down_Query = "Bill_Item_Code = '{0}'"
            MyRep.Report_Drill_Down_Param = "Bill_Item_Code"
            MyRep.Report_Drill_Down_Report_Type = "ProdDetail"
            ' The item code is added with zero width, so it stays in the report as the drill-down
            ' value without taking space.
            MyRep.Add("Bill_Item_Code", "ItemCode", 0, True, , , "L")
            MyRep.Add("Item_Id", "Item Id", 80, , , , "L")
            MyRep.Add("Item_Name", "Item Name", 250, , , , "L", True)

            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                If Is_Var_Brand = True Then MyRep.Add("Var_Brand_Name", "Brand", 100, , , , "L")
                If Is_Var_Style = True Then MyRep.Add("Var_Style_Name", "Style", 100, , , , "L")
                If Is_Var_Design = True Then MyRep.Add("Var_Design_Code", "Design", 100, , , , "L")
                If Is_Var_Colour = True Then MyRep.Add("Var_Colour_Name", "Colour", 100, , , , "L")
                If Is_Var_Size = True Then MyRep.Add("Var_Size_Name", "Size", 100, , , , "L")
            End If

            If BrFilter <> "" Then

                MyRep.Add("Bill_Qty", "Qty", 100, , , "Sum", "R")
                MyRep.Add("Bill_Free_Qty", "Free Qty", 100, , , "Sum", "R")
                MyRep.Add("Bill_Net_Amt", "Item Amount", 100, , "#0.00", "Sum", "R")
                MyRep.Add("Bill_Basic_Amt", "Basic Amt", 100, , "#0.00", "Sum", "R")
                MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, , "#0.00", "Sum", "R")
                MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, , "#0.00", "Sum", "R")
                MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, , "#0.00", "Sum", "R")
                MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, , "#0.00", "Sum", "R")

                ' The exchange discount column is visible at width 100 only for MetalShop; for
                ' other business types it gets width 0.
                If Installed_Business_Type = Relax_Business_Type.MetalShop Then
                    MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, , "#0.00", "Sum", "R")
                Else
                    MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#0.00", "Sum", "R")
                End If

                MyRep.Add("Bill_Vat_Amt", "Vat Amt", 100, , "#0.00", "Sum", "R")
                MyRep.Add("Bill_Void_Qty", "Void Qty", 80, , , "Sum", "R")
                MyRep.Add("Void_Amt", "Void Amt", 100, , "#0.00", "Sum", "R")
                MyRep.Add("Bill_Profit_Amt", "Profit Amt", 80, , "#0.00", "Sum", "R")
                ' Profit % is the only measure without a "Sum" total, because adding per-row
                ' percentages would not give an overall percentage.
                MyRep.Add("Bill_Profit_Perc", "Profit %", 80, , "#0.00", , "R")


            Else

                MyRep.Add("Bill_Net_Amt", "Item Amount", 100, , "#0.00", "Sum", "R")

                For I As Integer = 0 To Branch_Dv.Count - 1
                    ' The column key matches the alias built at 58, while the caption keeps the
                    ' raw Branch_Id, spaces included.
                    MyRep.Add((Branch_Dv(I)("Branch_Id") & "").ToString.Replace(" ", "_"), CStr(Branch_Dv(I)("Branch_Id") & ""), 100, , "#0.00", "Sum", "R", , True)
                Next

            End If

            ' The report is executed before it is brought to the front and focused. The drill-down
            ' handler is attached to each newly created control.
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ' Any failure during query building, filling or report setup is reported under this
            ' method's name; no report is shown for it.
            ShowErrorMsg(Me.Name, "Report_ProdSum", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Follows the same steps as Report_ProdSum but groups by manufacturer, has no variant columns,
    ''' and starts its where clause from the book type rather than a drill-down query.
    ''' </summary>
    Private Sub Report_MfrSum()
        Dim Dv As New DataView
        Dim Sql_Conditions As String = ""
        Dim Default_Filter As String = ""
        Dim BrFilter As String

        Try

            Default_Filter = Get_Default_Filter()
            BrFilter = Get_Branch_Filter()

            Sql = "Select "
            Sql += " Mfr_Code"
            Sql += ", Mfr_Id"
            Sql += ", Mfr_Name"

            If BrFilter <> "" Then

                Sql += ", Sum(Bill_Qty) as Bill_Qty"
                Sql += ", Sum(Bill_Free_Qty) as Bill_Free_Qty"
                Sql += ", Sum(Bill_Net_Amt) as Bill_Net_Amt"
                Sql += ", Sum(Bill_Basic_Amt) as Bill_Basic_Amt"
                Sql += ", Sum(Bill_Item_Disc_Amt) as Bill_Item_Disc_Amt, Sum(Bill_Item_Disc2_Amt) as Bill_Item_Disc2_Amt"
                Sql += ", Sum(Bill_Cash_Disc1_Amt) as Bill_Cash_Disc1_Amt, Sum(Bill_Cash_Disc2_Amt) as Bill_Cash_Disc2_Amt"
                Sql += ", Sum(Bill_Exchange_amt) as Bill_Exchange_amt"
                Sql += ", Sum(Bill_Vat_Amt) as Bill_Vat_Amt"
                Sql += ", Sum(Bill_Void_Qty) as Bill_Void_Qty"
                ' The alias here is written without "as", which SQL accepts; it still yields a
                ' Void_Amt column to match the report column at 284.
                Sql += ", Sum(Bill_Void_Amt) Void_Amt"
                Sql += ", Sum(Bill_Profit_Amt) as Bill_Profit_Amt"
                ' Uses the same profit-percentage formula, with a divisor of 1 when net minus VAT
                ' is zero, as the product report.
                Sql += ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(Bill_Net_Amt - Bill_Vat_Amt) <> 0 then Sum(Bill_Net_Amt - Bill_Vat_Amt) else 1 end as Bill_Profit_Perc"

            Else

                Sql += ", Sum(Bill_Net_Amt) as Bill_Net_Amt"

                For I As Integer = 0 To Branch_Dv.Count - 1
                    ' Builds per-branch net columns whose aliases must match the keys added at
                    ' 293.
                    Sql += ", Sum(case when Outlet_Code = " & Val(Branch_Dv(I)("Branch_Code") & "") & " then Bill_Net_Amt else 0 end) as " & Quote_Column_Alias((Branch_Dv(I)("Branch_Id") & "").ToString.Replace(" ", "_"))
                Next

            End If

            Sql += " from " & TmpSqlTable
            Sql_Conditions = " where "

            If Drill_Down_Report_Book_Type > 0 Then
                ' " where " can be written directly here because the book type is always the first
                ' predicate in this query.
                Sql += " where Bill_Book_Type = " & Drill_Down_Report_Book_Type
                Sql_Conditions = " and "
            End If

            If BrFilter <> "" Then
                Sql += Sql_Conditions & BrFilter
                Sql_Conditions = " and "
            Else
                ' The always-true predicate keeps a where clause in place for Default_Filter when
                ' there is no branch or book-type filter.
                Sql += Sql_Conditions & " outlet_code = outlet_code"
                Sql_Conditions = " and "
            End If

            If Default_Filter <> "" Then Sql += Sql_Conditions & Default_Filter

            Sql += " Group by "
            Sql += " Mfr_Code"
            Sql += ", Mfr_Id"
            Sql += ", Mfr_Name"

            con.Remove_DataTable("Sales_MfrSum_Report")
            con.Fill_DataSet(Sql, "Sales_MfrSum_Report")
            Dv = New DataView(Con_DataSet.Tables("Sales_MfrSum_Report"), "", "Mfr_Name", DataViewRowState.CurrentRows)

            ' The old control is kept when this report runs inside a drill-down and disposed
            ' otherwise, just as in Report_ProdSum.
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then MyRep.Dispose()

            MyRep = New Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            ' Puts the @Book@ token in place of the literal book type, in the same way as the
            ' product report.
            MyRep.Report_Query = Replace(Sql, "Bill_Book_Type = " & Drill_Down_Report_Book_Type, "Bill_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "Bill_Book_Type"
            MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            MyRep.Report_View = Dv
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Mfr Sales Summary"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            ' A manufacturer row drills into the product summary ("ProdSum"), filtered by its
            ' Mfr_Code.
            MyRep.Report_Drill_Down_Query = "Mfr_Code = '{0}'"
            MyRep.Report_Drill_Down_Param = "Mfr_Code"
            MyRep.Report_Drill_Down_Report_Type = "ProdSum"
            MyRep.Add("Mfr_Code", "MfrCode", 0, True, , , "L")
            MyRep.Add("Mfr_Id", "Mfr Id", 80, , , , "L")
            MyRep.Add("Mfr_Name", "Mfr Name", 250, , , , "L", True)


            If BrFilter <> "" Then

                MyRep.Add("Bill_Qty", "Qty", 100, , , "Sum", "R")
                MyRep.Add("Bill_Free_Qty", "Free Qty", 100, , , "Sum", "R")
                MyRep.Add("Bill_Net_Amt", "Item Amount", 100, , "#0.00", "Sum", "R")
                MyRep.Add("Bill_Basic_Amt", "Basic Amt", 100, , "#0.00", "Sum", "R")
                MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, , "#0.00", "Sum", "R")
                MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, , "#0.00", "Sum", "R")
                MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, , "#0.00", "Sum", "R")
                MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, , "#0.00", "Sum", "R")

                ' The exchange discount column is shown only for MetalShop and kept at width 0 for
                ' other business types.
                If Installed_Business_Type = Relax_Business_Type.MetalShop Then
                    MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, , "#0.00", "Sum", "R")
                Else
                    MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#0.00", "Sum", "R")
                End If

                MyRep.Add("Bill_Vat_Amt", "Vat Amt", 100, , "#0.00", "Sum", "R")
                MyRep.Add("Bill_Void_Qty", "Void Qty", 80, , , "Sum", "R")
                MyRep.Add("Void_Amt", "Void Amt", 100, , "#0.00", "Sum", "R")
                MyRep.Add("Bill_Profit_Amt", "Profit Amt", 80, , "#0.00", "Sum", "R")
                MyRep.Add("Bill_Profit_Perc", "Profit %", 80, , "#0.00", , "R")

            Else

                MyRep.Add("Bill_Net_Amt", "Item Amount", 100, , "#0.00", "Sum", "R")

                For I As Integer = 0 To Branch_Dv.Count - 1
                    MyRep.Add((Branch_Dv(I)("Branch_Id") & "").ToString.Replace(" ", "_"), CStr(Branch_Dv(I)("Branch_Id") & ""), 100, , "#0.00", "Sum", "R", , True)
                Next

            End If

            ' Execute, bring to front and focus run in the same order as in the product report,
            ' and the drill-down handler is attached to the new control.
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_MfrSum", ex)
        End Try
    End Sub

#End Region

End Class
