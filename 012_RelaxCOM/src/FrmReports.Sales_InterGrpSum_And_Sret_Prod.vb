' Builds three report views on the form: an inter-group product sales summary, a product
' sales-return summary and a product sales-return detail list. Each method writes a query into the
' shared Sql field against TmpSqlTable, reloads a named table in Con_DataSet through con, and
' wraps it in a sorted DataView. That view and a copy of the query, with the current book type
' swapped for a @Book@ placeholder, go to a new Bp_Report docked in Pan_Rep, with
' Drill_Down_Report attached to its Drill_Down event. Exceptions are caught and shown through
' ShowErrorMsg, not rethrown.
Imports Bp_Panel
Imports ZendeNo

Partial Public Class FrmReports
    Inherits System.Windows.Forms.Form


#Region "Sales Sum"

    ''' <summary>
    ''' Groups sales rows by inter group and item. With a branch filter it sums quantities, amounts,
    ''' discounts, VAT, voids and profit; without one it sums only net amount, plus one conditional
    ''' sum per row of Branch_Dv, which lays branches out as columns beside each item.
    ''' </summary>
    Private Sub Report_InterGrpSum()
        Dim Dv As New DataView
        Dim WhereStr As String = ""
        Dim Filter As String = ""
        Dim BrcFltr As String
        Dim Cnt As Integer
        Dim w As Integer

        Try
            ' Filter is appended as an extra condition after the branch condition. An empty
            ' BrcFltr later switches both the query and the report columns to the per-branch
            ' layout.
            Filter = Get_Default_Filter()

            BrcFltr = Get_Branch_Filter()

            Sql = "Select "
            Sql &= " Int_Code"
            Sql &= ", Int_Id"
            Sql &= ", Int_Name"
            Sql &= ", Item_Id"
            Sql &= ", Item_Name"

            If BrcFltr <> "" Then
                Sql &= ", Sum(Bill_Qty) as Bill_Qty"
                Sql &= ", Sum(Bill_Free_Qty) as Bill_Free_Qty"
                Sql &= ", Sum(Bill_Net_Amt) as Bill_Net_Amt"
                Sql &= ", Sum(Bill_Basic_Amt) as Bill_Basic_Amt"
                Sql &= ", Sum(Bill_Item_Disc_Amt) as Bill_Item_Disc_Amt, Sum(Bill_Item_Disc2_Amt) as Bill_Item_Disc2_Amt"
                Sql &= ", Sum(Bill_Cash_Disc1_Amt) as Bill_Cash_Disc1_Amt, Sum(Bill_Cash_Disc2_Amt) as Bill_Cash_Disc2_Amt"
                Sql &= ", Sum(Bill_Exchange_amt) as Bill_Exchange_amt"
                Sql &= ", Sum(Bill_Vat_Amt) as Bill_Vat_Amt"
                Sql &= ", Sum(Bill_Void_Qty) as Bill_Void_Qty"
                ' This alias has no "as" and lacks the Bill_ prefix, so its report column key is
                ' Void_Amt, not Bill_Void_Amt.
                Sql &= ", Sum(Bill_Void_Amt) Void_Amt"
                Sql &= ", Sum(Bill_Profit_Amt) as Bill_Profit_Amt"
                ' Divides by total net less VAT, using 1 when that total is zero so the division
                ' cannot fail. For example, profit 50, net 1100 and VAT 100 give 50 * 100 / 1000 =
                ' 5. If net equals VAT and profit is 30, the result is 3000, not zero.
                Sql &= ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(Bill_Net_Amt - Bill_Vat_Amt) <> 0 then Sum(Bill_Net_Amt - Bill_Vat_Amt) else 1 end as Bill_Profit_Perc"
            Else
                Sql &= ", Sum(Bill_Net_Amt) as Bill_Net_Amt"

                For Cnt = 0 To Branch_Dv.Count - 1
                    ' Val turns Branch_Code into a number, and a non-numeric code becomes 0. The
                    ' alias is Branch_Id with spaces changed to underscores, so "Main Store"
                    ' becomes Main_Store. The report columns added later use the same underscore
                    ' form as their key, so both places must build the name the same way.
                    Sql &= ", Sum(case when Outlet_Code = " & Val(Branch_Dv(Cnt).Item("Branch_Code") & "") & " then Bill_Net_Amt else 0 end) as " & Quote_Column_Alias((Branch_Dv(Cnt).Item("Branch_Id") & "").ToString.Replace(" ", "_"))
                Next
            End If

            Sql &= " from " & TmpSqlTable

            ' WhereStr holds the joiner for the next condition: " where " until one condition is
            ' written, then " and ".
            WhereStr = " where "

            If Drill_Down_Report_Book_Type > 0 Then
                ' Only a positive book type adds this clause. Its exact text, "Bill_Book_Type = "
                ' followed by the number, is searched for when the report query is stored, so
                ' changing its spacing would leave the number in place of the placeholder.
                Sql &= " where Bill_Book_Type = " & Drill_Down_Report_Book_Type
                WhereStr = " and "
            End If

            If BrcFltr <> "" Then
                Sql &= WhereStr & BrcFltr
                WhereStr = " and "
            Else
                ' With no branch filter, this always-true comparison still opens the WHERE so that
                ' Filter can follow with " and ". In SQL it also drops rows whose outlet_code is
                ' NULL.
                Sql &= WhereStr & " outlet_code = outlet_code"
                WhereStr = " and "
            End If

            If Filter <> "" Then Sql &= WhereStr & Filter

            ' The grouped columns must match the five non-aggregated columns selected above, or
            ' the query fails.
            Sql &= " Group by "
            Sql &= " Int_Code"
            Sql &= ", Int_Id"
            Sql &= ", Int_Name"
            Sql &= ", Item_Id"
            Sql &= ", Item_Name"

            ' The old table from an earlier run is removed first, so Fill_DataSet loads fresh rows
            ' instead of adding to stale ones.
            con.Remove_DataTable("Sales_InterGrpSum_Report", False)
            con.Fill_DataSet(Sql, "Sales_InterGrpSum_Report", False)
            ' Rows are shown ordered by inter-group name, then item name.
            Dv = New DataView(Con_DataSet.Tables("Sales_InterGrpSum_Report"), "", "Int_Name,Item_Name", DataViewRowState.CurrentRows)

            'Report Part
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then
                ' Runs only outside a drill-down. During a drill-down the previous report is kept,
                ' and the new one is placed over it in Pan_Rep and brought to the front.
                MyRep.Dispose()
            End If

            MyRep = New ZendeNo.Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            ' When the book type is 0 or less, no book clause was written, so the search text is
            ' not found and the query is stored unchanged. With book type 3, "Bill_Book_Type = 3"
            ' becomes "Bill_Book_Type = @Book@".
            MyRep.Report_Query = Replace(Sql, "Bill_Book_Type = " & Drill_Down_Report_Book_Type, "Bill_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "Bill_Book_Type"
            MyRep.Report_Book_Type = Drill_Down_Report_Book_Type

            MyRep.Report_View = Dv

            MyRep.Report_Show_AlternateColor = False

            MyRep.Report_Title = "Inter Category wise Product Sales Summary"
            MyRep.Report_Period = Mod_Report.Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)

            MyRep.Report_DocumentViewer = True

            'Add Report Columns Header
            If Installed_Business_Type = Relax_Business_Type.WineShop Then
                ' The WineShop layout differs from the other business types in its widths and
                ' flags. In the branch-filtered case it passes True as the fourth argument for
                ' most amount columns, and it formats Qty and Item Amount as whole numbers with
                ' "#0".
                MyRep.Add("Int_Code", "InterCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                MyRep.Add("Int_Id", "Inter Id", 80, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                MyRep.Add("Int_Name", "Inter Name", 250, False, "", "", "L", True, False, "", 0, True, 0, False, "", False)
                MyRep.Add("Item_Id", "Item Code", 80, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                MyRep.Add("Item_Name", "Item Name", 200, False, "", "", "L", False, False, "", 0, False, 0.48, False, "", False)

                ' This must test the same BrcFltr as the query, so that each column added here
                ' exists in the loaded table.
                If BrcFltr <> "" Then
                    MyRep.Add("Bill_Qty", "Qty", 100, False, "#0", "Sum", "R", False, False, "", 0, False, 0.14, False, "", False)
                    MyRep.Add("Bill_Free_Qty", "Free Qty", 100, True, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                    MyRep.Add("Bill_Net_Amt", "Item Amount", 100, False, "#0", "Sum", "R", False, False, "", 0, False, 0.2, False, "", False)
                    MyRep.Add("Bill_Basic_Amt", "Basic Amt", 100, True, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                    MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, True, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                    MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 0, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                    MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, True, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                    MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 0, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                    MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                    MyRep.Add("Bill_Vat_Amt", "Vat Amt", 100, True, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                    MyRep.Add("Bill_Void_Qty", "Void Qty", 80, True, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                    MyRep.Add("Void_Amt", "Void Amt", 100, True, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                    MyRep.Add("Bill_Profit_Amt", "Profit Amt", 80, True, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                    ' Profit % carries no "Sum" aggregate, unlike the amount columns.
                    MyRep.Add("Bill_Profit_Perc", "Profit %", 80, True, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)
                Else
                    MyRep.Add("Bill_Net_Amt", "Item Amount", 100, False, "#0", "Sum", "R", False, False, "", 0, False, 0.2, False, "", False)

                    For w = 0 To Branch_Dv.Count - 1
                        ' The key is the underscored Branch_Id that matches the SQL alias, while
                        ' the header shows Branch_Id as stored.
                        MyRep.Add((Branch_Dv(w).Item("Branch_Id") & "").ToString.Replace(" ", "_"), Branch_Dv(w).Item("Branch_Id") & "", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.2, False, "", False)
                    Next
                End If
            Else
                ' The layout for every business type other than WineShop. Here all item and amount
                ' columns pass False as the fourth argument, and amounts use two decimals.
                MyRep.Add("Int_Code", "InterCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                MyRep.Add("Int_Id", "Inter Id", 80, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                MyRep.Add("Int_Name", "Inter Name", 250, False, "", "", "L", True, False, "", 0, True, 0, False, "", False)
                MyRep.Add("Item_Id", "Item Code", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                MyRep.Add("Item_Name", "Item Name", 200, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)

                If BrcFltr <> "" Then
                    MyRep.Add("Bill_Qty", "Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                    MyRep.Add("Bill_Free_Qty", "Free Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                    MyRep.Add("Bill_Net_Amt", "Item Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                    MyRep.Add("Bill_Basic_Amt", "Basic Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                    MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                    MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                    MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                    MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

                    ''# Start Exchange Disc
                    If Installed_Business_Type = Relax_Business_Type.MetalShop Then
                        ' Only MetalShop shows the exchange column at width 100 with False. Every
                        ' other type adds it at width 0 with True.
                        MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                    Else
                        MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                    End If
                    ''# End Exchange Disc

                    MyRep.Add("Bill_Vat_Amt", "Vat Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                    MyRep.Add("Bill_Void_Qty", "Void Qty", 80, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                    MyRep.Add("Void_Amt", "Void Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                    MyRep.Add("Bill_Profit_Amt", "Profit Amt", 80, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                    MyRep.Add("Bill_Profit_Perc", "Profit %", 80, False, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)
                Else
                    MyRep.Add("Bill_Net_Amt", "Item Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

                    For w = 0 To Branch_Dv.Count - 1
                        MyRep.Add((Branch_Dv(w).Item("Branch_Id") & "").ToString.Replace(" ", "_"), Branch_Dv(w).Item("Branch_Id") & "", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                    Next
                End If
            End If

            ' Execute runs after the view, query and every column have been set on the report.
            MyRep.Execute()

            MyRep.BringToFront()
            MyRep.Focus()

            ' The handler is attached to the instance just created, so each run wires its own
            ' report to Drill_Down_Report.
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

            Exit Sub

            'Report Part Finished

        Catch ex As Exception
            ' The method name is passed so the error message identifies which report failed.
            ShowErrorMsg(Me.Name, "Report_InterGrpSum", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

#End Region

#Region "Sales Ret Product Summary"

    ''' <summary>
    ''' Groups sales-return rows by item code, id and name, summing quantity, net, basic, item and
    ''' cash discount, and VAT. Unlike the inter-group summary, it applies neither the default
    ''' filter nor the branch filter. Book type is the only condition it can add.
    ''' </summary>
    Private Sub Report_SretProdSum()
        Dim Dv As New DataView

        Try
            Sql = "Select "
            Sql &= " SalRet_Item_Code"
            Sql &= ", Item_Id"
            Sql &= ", Item_Name"
            Sql &= ", Sum(SalRet_Qty) as SalRet_Qty"
            Sql &= ", Sum(SalRet_Net_Amt) as SalRet_Net_Amt"
            Sql &= ", Sum(SalRet_Basic_Amt) as SalRet_Basic_Amt"
            Sql &= ", Sum(SalRet_Item_Disc_Amt) as SalRet_Item_Disc_Amt"
            Sql &= ", Sum(SalRet_Cash_Disc1_Amt) as SalRet_Cash_Disc1_Amt"
            Sql &= ", Sum(SalRet_Vat_Amt) as SalRet_Vat_Amt"

            Sql &= " from " & TmpSqlTable

            ' Book type is the only possible condition here, so the clause starts with " where "
            ' directly and needs no joiner.
            If Drill_Down_Report_Book_Type > 0 Then
                Sql &= " where SalRet_Book_Type = " & Drill_Down_Report_Book_Type
            End If

            Sql &= " Group by "
            Sql &= " SalRet_Item_Code"
            Sql &= ", Item_Id"
            Sql &= ", Item_Name"

            ' The table is cleared before filling, for the same reason as in the inter-group
            ' summary.
            con.Remove_DataTable("SalesRet_ProdSum_Report", False)
            con.Fill_DataSet(Sql, "SalesRet_ProdSum_Report", False)
            ' Rows are ordered by item name.
            Dv = New DataView(Con_DataSet.Tables("SalesRet_ProdSum_Report"), "", "Item_Name", DataViewRowState.CurrentRows)


            'Report Part
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then
                ' The current report is disposed only outside a drill-down, as in the inter-group
                ' summary.
                MyRep.Dispose()
            End If

            MyRep = New ZendeNo.Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            ' The placeholder swap works as in the inter-group summary, but on SalRet_Book_Type. A
            ' book type of 0 or less leaves the query as written.
            MyRep.Report_Query = Replace(Sql, "SalRet_Book_Type = " & Drill_Down_Report_Book_Type, "SalRet_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "SalRet_Book_Type"
            MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            MyRep.Report_View = Dv
            MyRep.Report_Show_AlternateColor = False

            MyRep.Report_Title = "Product Sales Return Summary"
            MyRep.Report_Period = Mod_Report.Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)

            'Add Report Columns Header
            MyRep.Add("SalRet_Item_Code", "ItemCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Item_Id", "Item Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Item_Name", "Item Name", 250, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)
            ' Quantity and the amount columns below are given "Sum" aggregates. The code and name
            ' columns are not.
            MyRep.Add("SalRet_Qty", "Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("SalRet_Net_Amt", "Item Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("SalRet_Basic_Amt", "Basic Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("SalRet_Item_Disc_Amt", "Item Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("SalRet_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("SalRet_Vat_Amt", "Vat Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

            ' Execute runs only after the view and every column are in place.
            MyRep.Execute()

            MyRep.BringToFront()
            MyRep.Focus()

            ' The drill-down event of the new report is wired to the form's shared
            ' Drill_Down_Report handler.
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report


            Exit Sub

            'Report Part Finished

        Catch ex As Exception
            ' Failures are reported under this method's name, and the previous report state is
            ' left as it was.
            ShowErrorMsg(Me.Name, "Report_SretProdSum", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

#End Region

#Region "Sales Ret Product Details"

    ''' <summary>
    ''' Lists one row per sales-return line, with no grouping and no default or branch filter,
    ''' ordered by return number. Variant columns are added for some business types.
    ''' </summary>
    Private Sub Report_SretProdDtl()
        Dim Dv As New DataView


        Try
            Sql = "Select "
            Sql &= " SalRet_No"
            Sql &= ", SalRet_Date"
            Sql &= ", SalRet_Ref_No"
            Sql &= ", SalRet_Sno"
            Sql &= ", SalRet_Item_Code"
            Sql &= ", Item_Id"
            Sql &= ", Item_Name"

            ' Variant columns are selected only for HyperMarket or Apparel, and each one only when
            ' its flag is set. The report columns below use the same condition and flags, so the
            ' two blocks must change together or a column key will be missing from the table.
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                If Is_Var_Brand Then Sql &= ", Var_Brand_Name"
                If Is_Var_Style Then Sql &= ", Var_Style_Name"
                If Is_Var_Design Then Sql &= ", Var_Design_Code"
                If Is_Var_Colour Then Sql &= ", Var_Colour_Name"
                If Is_Var_Size Then Sql &= ", Var_Size_Name"
            End If

            Sql &= ", SalRet_Qty"
            Sql &= ", SalRet_Selling"
            Sql &= ", SalRet_Net_Amt"
            Sql &= ", SalRet_Basic_Amt"
            Sql &= ", SalRet_Item_Disc_Perc"
            Sql &= ", SalRet_Item_Disc_Amt"
            Sql &= ", SalRet_Cash_Disc1_Amt"
            Sql &= ", SalRet_Vat_Perc"
            Sql &= ", SalRet_Vat_Amt"
            ' Ctr_Code is the last selected column and is shown last in the report.
            Sql &= ", Ctr_Code"

            Sql &= " from " & TmpSqlTable

            ' The return book type is the only condition, added when it is positive, the same as
            ' in the return summary.
            If Drill_Down_Report_Book_Type > 0 Then
                Sql &= " where SalRet_Book_Type = " & Drill_Down_Report_Book_Type
            End If

            ' The table is removed and reloaded, so a repeated run never shows rows from an
            ' earlier one.
            con.Remove_DataTable("SalesRet_ProdDtl_Report", False)
            con.Fill_DataSet(Sql, "SalesRet_ProdDtl_Report", False)
            ' Ordered by SalRet_No, which is added first as a zero-width column.
            Dv = New DataView(Con_DataSet.Tables("SalesRet_ProdDtl_Report"), "", "SalRet_No", DataViewRowState.CurrentRows)


            'Report Part
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then
                ' The previous report is disposed only outside a drill-down.
                MyRep.Dispose()
            End If

            MyRep = New ZendeNo.Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            ' The exact text "SalRet_Book_Type = " plus the number must match the clause built
            ' above for the @Book@ substitution to apply.
            MyRep.Report_Query = Replace(Sql, "SalRet_Book_Type = " & Drill_Down_Report_Book_Type, "SalRet_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "SalRet_Book_Type"
            MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            MyRep.Report_View = Dv
            MyRep.Report_Show_AlternateColor = False

            'Add Report Columns Header
            MyRep.Report_Title = "Product wise Sales Return Detail Report"
            MyRep.Report_Period = Mod_Report.Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)

            MyRep.Add("SalRet_No", "SR No", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            ' The return date is formatted day/month/year.
            MyRep.Add("SalRet_Date", "SR Date", 80, False, "dd/MM/yyyy", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("SalRet_Ref_No", "SR No", 70, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("SalRet_Item_Code", "Item Code", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Item_Id", "Item Id", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Item_Name", "Item Name", 250, False, "", "", "L", True, False, "", 0, False, 0, False, "", False)

            ' Mirrors the variant selection in the query, in the same order and under the same
            ' flags.
            If Installed_Business_Type = Relax_Business_Type.HyperMarket Or Installed_Business_Type = Relax_Business_Type.Apparel Then
                If Is_Var_Brand Then MyRep.Add("Var_Brand_Name", "Brand", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                If Is_Var_Style Then MyRep.Add("Var_Style_Name", "Style", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                If Is_Var_Design Then MyRep.Add("Var_Design_Code", "Design", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                If Is_Var_Colour Then MyRep.Add("Var_Colour_Name", "Colour", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                If Is_Var_Size Then MyRep.Add("Var_Size_Name", "Size", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            End If

            ' Per-line values such as Selling, Item Disc % and Vat % carry no "Sum". Quantity and
            ' the amount columns do.
            MyRep.Add("SalRet_Qty", "Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("SalRet_Selling", "Selling", 80, False, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("SalRet_Net_Amt", "Item Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("SalRet_Basic_Amt", "Basic Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("SalRet_Item_Disc_Perc", "Item Disc %", 80, False, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("SalRet_Item_Disc_Amt", "Item Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("SalRet_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("SalRet_Vat_Perc", "Vat %", 80, False, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("SalRet_Vat_Amt", "Vat Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Ctr_Code", "Ctr", 60, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)

            ' The report runs after its title, period and all columns are set.
            MyRep.Execute()

            MyRep.BringToFront()
            MyRep.Focus()

            ' As in the other reports, the new instance is wired to Drill_Down_Report.
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

            Exit Sub

            'Report Part Finished

        Catch ex As Exception
            ' Errors are shown with this method's name and the Critical style.
            Call ShowErrorMsg(Me.Name, "Report_SretProdDtl", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

#End Region

End Class
