' Builds and shows a brand-and-item sales summary from the rows in TmpSqlTable. Report_BrandGrpSum
' writes one grouped SQL query, fills a named table in the shared data set, and wraps it in a view
' sorted by brand, then item. It hands that view to a new Bp_Report docked in Pan_Rep. With a
' branch filter, the query returns quantity, discount, tax, void and profit totals; without one,
' it returns the net amount plus one column per row of Branch_Dv. The columns added to the report
' must match the aliases the query produces.
Imports ZendeNo
Partial Public Class FrmReports
    Inherits System.Windows.Forms.Form

#Region " Reports "
#Region " Product reports"
    ''' <summary>
    ''' Any exception while building, filling or showing the report is caught and passed to
    ''' ShowErrorMsg under this method's name, so a failure leaves no half-built report running.
    ''' </summary>
    Private Sub Report_BrandGrpSum()
        Dim Branch_Filter As String, DtlFilter As String
        Dim dv As New DataView, FilterOperator As String, i As Integer
        FilterOperator = ""
        DtlFilter = ""
        Try
            Branch_Filter = Get_Branch_Filter()
            DtlFilter = Get_Default_Filter()
            Sql = "Select "
            Sql += " Brand_Code"
            Sql += ", Brand_Id"
            Sql += ", Brand_Name"
            Sql += ", Item_Id"
            Sql += ", Item_Name"
            ' A non-empty branch filter selects the detailed layout. An empty one selects the
            ' layout with one column per branch.
            If Branch_Filter <> "" Then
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
                ' Profit is shown as a percentage of net amount less VAT, and the case expression
                ' stops a division by zero. Example: profit 150, net 1100, VAT 100 gives
                ' 150*100/1000 = 15. If net minus VAT sums to 0, the divisor becomes 1, so the
                ' result is profit*100.
                Sql += ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(Bill_Net_Amt - Bill_Vat_Amt) <> 0 then Sum(Bill_Net_Amt - Bill_Vat_Amt) else 1 end as Bill_Profit_Perc"
            Else
                Sql += ", Sum(Bill_Net_Amt) as Bill_Net_Amt"
                ' Each row of Branch_Dv becomes one pivot column that sums Bill_Net_Amt only for
                ' that outlet. Val turns an empty or non-numeric Branch_Code into 0. The alias is
                ' Branch_Id with spaces replaced by underscores, which is the same name the report
                ' columns use further down.
                For i = 0 To Branch_Dv.Count - 1
                    Sql += ", Sum(case when Outlet_Code = " & Val(Branch_Dv.Item(i).Item("Branch_Code") & "") & " then Bill_Net_Amt else 0 end)" _
                         & " as " & Quote_Column_Alias((Branch_Dv.Item(i).Item("Branch_Id") & "").ToString.Replace(" ", "_")) & ""
                Next i
            End If
            Sql += " from " & TmpSqlTable & ""
            ' FilterOperator holds " where " until the first condition is added and " and " after
            ' that, so each later condition joins correctly whichever earlier ones were present.
            FilterOperator = " where "
            ' A book type of 0 or less adds no condition. In that case the query contains no
            ' Bill_Book_Type text for the placeholder replacement further down to find.
            If Drill_Down_Report_Book_Type > 0 Then
                Sql += " where Bill_Book_Type = " & Drill_Down_Report_Book_Type
                FilterOperator = " and "
            End If
            If Branch_Filter <> "" Then
                Sql += FilterOperator & Branch_Filter
                FilterOperator = " and "
            Else
                ' This condition is always true. It makes sure a where clause exists, so the
                ' detail filter below can always be added with " and ".
                Sql += FilterOperator & " outlet_code = outlet_code"
                FilterOperator = " and "
            End If
            If DtlFilter <> "" Then Sql += FilterOperator & DtlFilter
            ' The grouping list must match the five non-aggregate columns selected above, or the
            ' query is invalid.
            Sql += " Group by "
            Sql += " Brand_Code"
            Sql += ", Brand_Id"
            Sql += ", Brand_Name"
            Sql += ", Item_Id"
            Sql += ", Item_Name"
            ' The old table of this name is removed before filling, so the view gets only this
            ' run's rows.
            con.Remove_DataTable("Sales_BrandGrpSum_Report", False)
            con.Fill_DataSet(Sql, "Sales_BrandGrpSum_Report", False)
            dv = New DataView(Con_DataSet.Tables("Sales_BrandGrpSum_Report"), "", "Brand_Name,Item_Name", DataViewRowState.CurrentRows)

            ' The previous report is disposed only when no drill-down query is pending. During a
            ' drill-down the old report is not disposed here, and a new one is created over it.
            If Drill_Down_Report_Query = String.Empty And MyRep Is Nothing = False Then MyRep.Dispose()
            MyRep = New Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            ' The literal book-type value is swapped for the @Book@ placeholder, and the column
            ' and value are stored, so the report can rerun the query for another book type.
            MyRep.Report_Query = Replace(Sql, "Bill_Book_Type = " & Drill_Down_Report_Book_Type, "Bill_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "Bill_Book_Type"
            MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            MyRep.Report_View = dv
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Brand wise Product Sales Summary"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            MyRep.Report_DocumentViewer = True
            ' The WineShop layout passes true as the fourth argument for more columns than the
            ' other layout does, and gives some columns a trailing fractional argument. The column
            ' names are the same in both layouts.
            If Installed_Business_Type = Mod_Build_Setup.Relax_Business_Type.WineShop Then
                ' Each name passed to Add must equal a column alias in the query. Void_Amt, for
                ' example, matches the alias given without "as" in the select list.
                MyRep.Add("Brand_Code", "BrandCode", 0, True, "", "", "L")
                MyRep.Add("Brand_Id", "Brand Id", 80, True, "", "", "L")
                MyRep.Add("Brand_Name", "Brand Name", 250, False, "", "", "L", True, , , , True)
                MyRep.Add("Item_Id", "Item Code", 80, True, "", "", "L")
                MyRep.Add("Item_Name", "Item Name", 200, False, "", "", "L", , , , , , 0.48)
                If Branch_Filter <> "" Then
                    MyRep.Add("Bill_Qty", "Qty", 100, False, "#0", "Sum", "R", , , , , , 0.14)
                    MyRep.Add("Bill_Free_Qty", "Free Qty", 100, True, "", "Sum", "R")
                    MyRep.Add("Bill_Net_Amt", "Item Amount", 100, False, "#0", "Sum", "R", , , , , , 0.2)
                    MyRep.Add("Bill_Basic_Amt", "Basic Amt", 100, True, "#0.00", "Sum", "R")
                    MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, True, "#0.00", "Sum", "R")
                    MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 0, False, "#0.00", "Sum", "R")
                    MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, True, "#0.00", "Sum", "R")
                    MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 0, False, "#0.00", "Sum", "R")
                    MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#0.00", "Sum", "R")
                    MyRep.Add("Bill_Vat_Amt", "Vat Amt", 100, True, "#0.00", "Sum", "R")
                    MyRep.Add("Bill_Void_Qty", "Void Qty", 80, True, "", "Sum", "R")
                    MyRep.Add("Void_Amt", "Void Amt", 100, True, "#0.00", "Sum", "R")
                    MyRep.Add("Bill_Profit_Amt", "Profit Amt", 80, True, "#0.00", "Sum", "R")
                    MyRep.Add("Bill_Profit_Perc", "Profit %", 80, True, "#0.00", "", "R")
                Else
                    MyRep.Add("Bill_Net_Amt", "Item Amount", 100, False, "#0", "Sum", "R", , , , , , 0.2)
                    ' This loop must walk Branch_Dv in the same way as the query loop, so that
                    ' each report column finds its pivot column.
                    For i = 0 To Branch_Dv.Count - 1
                        MyRep.Add((Branch_Dv.Item(i).Item("Branch_Id") & "").ToString.Replace(" ", "_"), Branch_Dv.Item(i).Item("Branch_Id") & "", 100, False, "#0.00", "Sum", "R", , , , , , 0.2)
                    Next
                End If
            Else
                MyRep.Add("Brand_Code", "BrandCode", 0, True, "", "", "L")
                MyRep.Add("Brand_Id", "Brand Id", 80, True, "", "", "L")
                MyRep.Add("Brand_Name", "Brand Name", 250, False, "", "", "L", True, , , , True)
                MyRep.Add("Item_Id", "Item Code", 80, False, "", "", "L")
                MyRep.Add("Item_Name", "Item Name", 200, False, "", "", "L")
                If Branch_Filter <> "" Then
                    MyRep.Add("Bill_Qty", "Qty", 100, False, "", "Sum", "R")
                    MyRep.Add("Bill_Free_Qty", "Free Qty", 100, False, "", "Sum", "R")
                    MyRep.Add("Bill_Net_Amt", "Item Amount", 100, False, "#0.00", "Sum", "R")
                    MyRep.Add("Bill_Basic_Amt", "Basic Amt", 100, False, "#0.00", "Sum", "R")
                    MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, False, "#0.00", "Sum", "R")
                    MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, False, "#0.00", "Sum", "R")
                    MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#0.00", "Sum", "R")
                    MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, False, "#0.00", "Sum", "R")
                    ' Only MetalShop shows the exchange discount column with a width. Every other
                    ' business type adds it with width 0.
                    If Installed_Business_Type = Mod_Build_Setup.Relax_Business_Type.MetalShop Then
                        MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, False, "#0.00", "Sum", "R")
                    Else
                        MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#0.00", "Sum", "R")
                    End If
                    MyRep.Add("Bill_Vat_Amt", "Vat Amt", 100, False, "#0.00", "Sum", "R")
                    MyRep.Add("Bill_Void_Qty", "Void Qty", 80, False, "", "Sum", "R")
                    MyRep.Add("Void_Amt", "Void Amt", 100, False, "#0.00", "Sum", "R")
                    MyRep.Add("Bill_Profit_Amt", "Profit Amt", 80, False, "#0.00", "Sum", "R")
                    MyRep.Add("Bill_Profit_Perc", "Profit %", 80, False, "#0.00", "", "R")
                Else
                    MyRep.Add("Bill_Net_Amt", "Item Amount", 100, False, "#0.00", "Sum", "R")
                    For i = 0 To Branch_Dv.Count - 1
                        MyRep.Add((Branch_Dv.Item(i).Item("Branch_Id") & "").ToString.Replace(" ", "_"), Branch_Dv.Item(i).Item("Branch_Id") & "", 100, False, "#0.00", "Sum", "R")
                    Next
                End If
            End If
            ' The drill-down handler is attached only after the report has executed and been
            ' brought to the front. Errors raised before this point leave the new report with no
            ' handler.
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_BrandGrpSum", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region
#End Region

End Class
