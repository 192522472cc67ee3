' Builds and shows a manufacturer-and-item sales summary as part of FrmReports. Report_MfrGrpSum
' composes a grouped SQL query over TmpSqlTable using the filters from Get_Branch_Filter and
' Get_Default_Filter. It loads the result into Con_DataSet through con, wraps it in a sorted
' DataView, and passes query and view to a new ZendeNo.Bp_Report docked in Pan_Rep. It reads form
' state set elsewhere: Branch_Dv, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, the date
' pickers and Installed_Business_Type. The report columns must use the SQL alias names, so the
' query and the column list change together.
Imports ZendeNo.Bp_ConVert
Imports Bp_Panel
Partial Public Class FrmReports
    Inherits System.Windows.Forms.Form

#Region "Variable Declaration"
#End Region

    ''' <summary>
    ''' Chooses between two shapes of result: with a branch filter it shows one row of summed
    ''' quantities, discounts, tax and profit per manufacturer and item; without one it shows total
    ''' net amount plus one net-amount column per branch in Branch_Dv.
    ''' </summary>
    Private Sub Report_MfrGrpSum()
        Dim Bill_Counter_Crieteria As String
        Dim Default_Crieteria As String
        Dim Where As String
        Dim View_Dv As New DataView

        Where = ""
        Default_Crieteria = ""

        Try

            ' An empty branch filter is what switches the method into the per-branch pivot layout
            ' below, so it also decides which report columns are added later.
            Bill_Counter_Crieteria = Get_Branch_Filter()
            Default_Crieteria = Get_Default_Filter()

            Sql = "Select "
            Sql &= " Mfr_Code"
            Sql &= ", Mfr_Id"
            Sql &= ", Mfr_Name"
            Sql &= ", Item_Id"
            Sql &= ", Item_Name"

            If Bill_Counter_Crieteria <> "" Then
                Sql &= ", Sum(Bill_Qty) as Bill_Qty"
                Sql &= ", Sum(Bill_Free_Qty) as Bill_Free_Qty"
                Sql &= ", Sum(Bill_Net_Amt) as Bill_Net_Amt"
                Sql &= ", Sum(Bill_Basic_Amt) as Bill_Basic_Amt"
                Sql &= ", Sum(Bill_Item_Disc_Amt) as Bill_Item_Disc_Amt, Sum(Bill_Item_Disc2_Amt) as Bill_Item_Disc2_Amt"
                Sql &= ", Sum(Bill_Cash_Disc1_Amt) as Bill_Cash_Disc1_Amt, Sum(Bill_Cash_Disc2_Amt) as Bill_Cash_Disc2_Amt"
                Sql &= ", Sum(Bill_Exchange_amt) as Bill_Exchange_amt"
                Sql &= ", Sum(Bill_Vat_Amt) as Bill_Vat_Amt"
                Sql &= ", Sum(Bill_Void_Qty) as Bill_Void_Qty"
                Sql &= ", Sum(Bill_Void_Amt) Void_Amt"
                Sql &= ", Sum(Bill_Profit_Amt) as Bill_Profit_Amt"
                ' Profit is taken against net amount less VAT. Example: profit sum 50, net sum
                ' 1100 and VAT sum 100 give 50 * 100 / 1000 = 5. When net less VAT sums to 0, the
                ' divisor becomes 1, so the value is simply profit times 100.
                Sql &= ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(Bill_Net_Amt - Bill_Vat_Amt) <> 0 then Sum(Bill_Net_Amt - Bill_Vat_Amt) else 1 end as Bill_Profit_Perc"
            Else
                Sql &= ", Sum(Bill_Net_Amt) as Bill_Net_Amt"

                ' Each branch row adds a CASE sum, so three branches give Bill_Net_Amt plus three
                ' more columns. With an empty Branch_Dv only Bill_Net_Amt is selected.
                For i As Integer = 0 To Branch_Dv.Count - 1
                    ' Val turns the branch code into a number, so a non-numeric code compares as
                    ' 0. The alias is Branch_Id with spaces turned into underscores, the same name
                    ' used for the report column added later.
                    Sql &= ", Sum(case when Outlet_Code = " & Val(Branch_Dv.Item(i)("Branch_Code") & "") & " then Bill_Net_Amt else 0 end) as " & Quote_Column_Alias((Branch_Dv.Item(i)("Branch_Id") & "").ToString.Replace(" ", "_"))
                Next
            End If

            Sql &= " from " & TmpSqlTable

            ' Where holds the joining word for the next condition: " where " until the first
            ' condition is written, then " and ".
            Where = " where "

            ' A book type of 0 or less adds no filter. That leaves the query without the
            ' Bill_Book_Type text, so the placeholder substitution further down finds nothing to
            ' replace.
            If Drill_Down_Report_Book_Type > 0 Then
                Sql &= " where Bill_Book_Type = " & Drill_Down_Report_Book_Type
                Where = " and "
            End If

            If Bill_Counter_Crieteria <> "" Then
                Sql &= Where & Bill_Counter_Crieteria
                Where = " and "
            Else
                ' This condition is always true and filters nothing. It ensures a WHERE clause
                ' exists, so the default criteria can always be joined with " and ".
                Sql &= Where & " outlet_code = outlet_code"
                Where = " and "
            End If

            ' By this point Where is always " and ", because the branch step above writes a
            ' condition on both paths.
            If Default_Crieteria <> "" Then
                Sql &= Where & Default_Crieteria
            End If

            ' Every non-aggregated column in the select list appears here. Adding a plain column
            ' to the select without adding it here would break the grouped query.
            Sql &= " Group by "
            Sql &= " Mfr_Code"
            Sql &= ", Mfr_Id"
            Sql &= ", Mfr_Name"
            Sql &= ", Item_Id"
            Sql &= ", Item_Name"

            ' Drops any table of this name left from an earlier run before filling it again under
            ' the same name.
            con.Remove_DataTable("Sales_MfrGrpSum_Report", False)
            con.Fill_DataSet(Sql, "Sales_MfrGrpSum_Report", False)

            ' Sorting by manufacturer name then item name puts each manufacturer's items together,
            ' which the report's grouping on Mfr_Name relies on.
            View_Dv = New DataView(Con_DataSet.Tables("Sales_MfrGrpSum_Report"), "", "Mfr_Name,Item_Name", DataViewRowState.CurrentRows)

            ' A previous report is disposed only outside a drill-down. During a drill-down it is
            ' kept, and the new report is stacked above it in Pan_Rep.
            If Drill_Down_Report_Query = String.Empty And MyRep Is Nothing = False Then MyRep.Dispose()
            MyRep = New ZendeNo.Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            ' Only the first occurrence of the literal book-type condition is replaced with the
            ' @Book@ placeholder. For example, with book type 3 the text "Bill_Book_Type = 3"
            ' becomes "Bill_Book_Type = @Book@", so the report can rerun the query for another
            ' book type.
            MyRep.Report_Query = Replace(Sql, "Bill_Book_Type = " & Drill_Down_Report_Book_Type, "Bill_Book_Type = @Book@", 1)
            MyRep.Report_Book_Type_Column = "Bill_Book_Type"
            MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            MyRep.Report_View = View_Dv
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Mfr wise Product Sales Summary"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            MyRep.Report_DocumentViewer = True

            ' The WineShop layout passes different widths, flags and numeric arguments than the
            ' general layout. For example, Qty and Item Amount use the "#0" format here and
            ' "#0.00" or none elsewhere.
            If Installed_Business_Type = Relax_Business_Type.WineShop Then
                MyRep.Add("Mfr_Code", "MfrCode", 0, True, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
                MyRep.Add("Mfr_Id", "Mfr Id", 80, True, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
                MyRep.Add("Mfr_Name", "Mfr Name", 250, False, "", "", "L", True, False, "", 0, True, 0.0, False, "", False)

                MyRep.Add("Item_Id", "Item Code", 80, True, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
                MyRep.Add("Item_Name", "Item Name", 200, False, "", "", "L", False, False, "", 0, False, 0.48, False, "", False)

                ' This branch must match the SQL branch above: summed detail columns exist only
                ' when a branch filter was applied. Void_Amt matches the alias written without
                ' "as".
                If Bill_Counter_Crieteria <> "" Then
                    MyRep.Add("Bill_Qty", "Qty", 100, False, "#0", "Sum", "R", False, False, "", 0, False, 0.14, False, "", False)
                    MyRep.Add("Bill_Free_Qty", "Free Qty", 100, True, "", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                    MyRep.Add("Bill_Net_Amt", "Item Amount", 100, False, "#0", "Sum", "R", False, False, "", 0, False, 0.2, False, "", False)
                    MyRep.Add("Bill_Basic_Amt", "Basic Amt", 100, True, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                    MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, True, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                    MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 0, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                    MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, True, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                    MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 0, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                    MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                    MyRep.Add("Bill_Vat_Amt", "Vat Amt", 100, True, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                    MyRep.Add("Bill_Void_Qty", "Void Qty", 80, True, "", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                    MyRep.Add("Void_Amt", "Void Amt", 100, True, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                    MyRep.Add("Bill_Profit_Amt", "Profit Amt", 80, True, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                    MyRep.Add("Bill_Profit_Perc", "Profit %", 80, True, "#0.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
                Else
                    ' The per-branch columns are built with the same Branch_Id underscore
                    ' transform as the SQL aliases. The raw Branch_Id is used as the heading.
                    MyRep.Add("Bill_Net_Amt", "Item Amount", 100, False, "#0", "Sum", "R", False, False, "", 0, False, 0.2, False, "", False)
                    For i As Integer = 0 To Branch_Dv.Count - 1
                        MyRep.Add((Branch_Dv.Item(i)("Branch_Id") & "").ToString.Replace(" ", "_"), Branch_Dv.Item(i)("Branch_Id") & "", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.2, False, "", False)
                    Next
                End If
            Else
                MyRep.Add("Mfr_Code", "MfrCode", 0, True, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
                MyRep.Add("Mfr_Id", "Mfr Id", 80, True, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
                MyRep.Add("Mfr_Name", "Mfr Name", 250, False, "", "", "L", True, False, "", 0, True, 0.0, False, "", False)

                MyRep.Add("Item_Id", "Item Code", 80, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)
                MyRep.Add("Item_Name", "Item Name", 200, False, "", "", "L", False, False, "", 0, False, 0.0, False, "", False)

                If Bill_Counter_Crieteria <> "" Then
                    MyRep.Add("Bill_Qty", "Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                    MyRep.Add("Bill_Free_Qty", "Free Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                    MyRep.Add("Bill_Net_Amt", "Item Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                    MyRep.Add("Bill_Basic_Amt", "Basic Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                    MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                    MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                    MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                    MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                    ' The exchange discount column is given a width of 100 and an active flag only
                    ' for MetalShop. Other business types get width 0 and the opposite flag.
                    If Installed_Business_Type = Relax_Business_Type.MetalShop Then
                        MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                    Else
                        MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                    End If
                    MyRep.Add("Bill_Vat_Amt", "Vat Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                    MyRep.Add("Bill_Void_Qty", "Void Qty", 80, False, "", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                    MyRep.Add("Void_Amt", "Void Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                    MyRep.Add("Bill_Profit_Amt", "Profit Amt", 80, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                    MyRep.Add("Bill_Profit_Perc", "Profit %", 80, False, "#0.00", "", "R", False, False, "", 0, False, 0.0, False, "", False)
                Else
                    MyRep.Add("Bill_Net_Amt", "Item Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                    For i As Integer = 0 To Branch_Dv.Count - 1
                        MyRep.Add((Branch_Dv.Item(i)("Branch_Id") & "").ToString.Replace(" ", "_"), Branch_Dv.Item(i)("Branch_Id") & "", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.0, False, "", False)
                    Next
                End If
            End If

            ' Execute runs only after the query, view and every column are set, because those
            ' settings are its input.
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()

            ' The handler is attached to each newly created report, so every report, drill-down
            ' results included, routes its drill-down requests back to Drill_Down_Report.
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ' Any failure in building the query, filling the data or setting up the report ends
            ' here. The error is shown with this form's name and the method name.
            ShowErrorMsg(Me.Name, "Report_MfrGrpSum", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

End Class
