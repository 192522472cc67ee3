' Builds a sales summary grouped by major product group and item, fills a dataset table with it,
' and shows the rows in a report control docked in the report panel. The SQL is assembled as text
' in one of two shapes, chosen by whether the branch filter is empty. With a filter, each row
' carries quantity, discount, tax, void and profit sums. Without one, each row carries net amount
' plus one column per row of Branch_Dv. The report columns are added under the same branch test,
' so their names line up with the query's aliases.
Imports ZendeNo.Bp_Report

Partial Public Class FrmReports
    Inherits System.Windows.Forms.Form

#Region "Major Product Group wise Sales Summary"

    ''' <summary>
    ''' Runs the whole report in one pass: query text, dataset fill, sorted view, report setup,
    ''' execution, then wiring of drill-down. Nothing is returned; the result is the new MyRep shown
    ''' in Pan_Rep.
    ''' </summary>
    Private Sub Report_MajorGrpSum()
        Dim TmpBr_Filter, Tmp_Main_Filter, Where_Cond_Str As String
        Dim Dv As New DataView
        Where_Cond_Str = ""
        Tmp_Main_Filter = ""
        Dim I, J, K As Integer
        Try
            ' Both filters come back as SQL condition text. An empty branch filter switches the
            ' query and the report layout to the per-branch column form.
            Tmp_Main_Filter = Get_Default_Filter()
            TmpBr_Filter = Get_Branch_Filter()

            Sql = "Select "
            Sql &= " Maj_Code"
            Sql &= ", Maj_Id"
            Sql &= ", Maj_Name"
            Sql &= ", Item_Id"
            Sql &= ", Item_Name"

            If TmpBr_Filter <> "" Then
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
                ' Profit percent is profit times 100 over net minus VAT, with a zero divisor
                ' replaced by 1. Example: profit 50, net 1100, VAT 100 gives 50*100/1000 = 5. If
                ' net equals VAT, the result is profit*100.
                Sql &= ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(Bill_Net_Amt - Bill_Vat_Amt) <> 0 then Sum(Bill_Net_Amt - Bill_Vat_Amt) else 1 end as Bill_Profit_Perc"
            Else
                Sql &= ", Sum(Bill_Net_Amt) as Bill_Net_Amt"
                ' Adds one column per branch that sums only that outlet's net amount. For example,
                ' a Branch_Code of 3 and a Branch_Id of "Main Store" gives a sum for Outlet_Code =
                ' 3, aliased from "Main_Store" through Quote_Column_Alias. Val turns an empty or
                ' non-numeric code into 0.
                For I = 0 To Branch_Dv.Count - 1        'Where BranchCode Is Optional
                    Sql &= ", Sum(case when Outlet_Code = " & Val(Branch_Dv(I)("Branch_Code") & "") & " then Bill_Net_Amt else 0 end) as " & Quote_Column_Alias((Branch_Dv(I)("Branch_Id") & "").ToString.Replace(" ", "_"))
                Next
            End If
            Sql &= " from " & TmpSqlTable

            ' Where_Cond_Str holds the joiner for the next condition: " where " until a first
            ' condition is written, then " and ".
            Where_Cond_Str = " where "
            If Drill_Down_Report_Book_Type > 0 Then
                ' Book type is filtered only when it is positive.
                Sql &= " where Bill_Book_Type = " & Drill_Down_Report_Book_Type
                Where_Cond_Str = " and "
            End If
            If TmpBr_Filter <> "" Then
                Sql &= Where_Cond_Str & TmpBr_Filter
                Where_Cond_Str = " and "
            Else
                ' This condition holds for every row whose outlet_code is not null. It makes sure
                ' a WHERE clause exists in both branches, so the main filter below can always be
                ' joined with " and ".
                Sql &= Where_Cond_Str & " outlet_code = outlet_code"
                Where_Cond_Str = " and "
            End If

            If Tmp_Main_Filter <> "" Then
                Sql &= Where_Cond_Str & Tmp_Main_Filter
            End If
            ' The grouping columns match the five non-aggregated columns in the select list.
            ' Adding a plain column above without adding it here would make the query fail.
            Sql &= " Group by "
            Sql &= " Maj_Code"
            Sql &= ", Maj_Id"
            Sql &= ", Maj_Name"
            Sql &= ", Item_Id"
            Sql &= ", Item_Name"

            ' The table is removed and then refilled under the same name that the DataView below
            ' reads from Con_DataSet.
            con.Remove_DataTable("Sales_MajorGrpSum_Report", False)
            con.Fill_DataSet(Sql, "Sales_MajorGrpSum_Report", False)

            ' Shows every current row with no row filter, sorted by major group name, then item
            ' name.
            Dv = New DataView(Con_DataSet.Tables("Sales_MajorGrpSum_Report"), "", "Maj_Name,Item_Name", DataViewRowState.CurrentRows)

            ' The previous report is disposed only outside drill-down, that is, when
            ' Drill_Down_Report_Query is empty. During drill-down the earlier MyRep is not
            ' disposed here.
            If Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then
                MyRep.Dispose()
            End If
            MyRep = New ZendeNo.Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            ' Only the first match of the book-type condition is swapped for the @Book@
            ' placeholder, with the book type and its column passed separately. When the type is 0
            ' or less, this method added no such condition, so there is nothing of its own to
            ' replace.
            MyRep.Report_Query = Replace(Sql, "Bill_Book_Type = " & Drill_Down_Report_Book_Type, "Bill_Book_Type = @Book@", 1)
            MyRep.Report_Book_Type_Column = "Bill_Book_Type"
            MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            MyRep.Report_View = Dv

            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Major Category wise Product Sales Summary"
            MyRep.Report_Period = Mod_Report.Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            MyRep.Report_Document_Maximum_Width = 284
            MyRep.Report_DocumentViewer = True

            ' Each Add names a query column alias and its heading. The alias must match the SQL
            ' text exactly, for example Void_Amt rather than Bill_Void_Amt, because of the alias
            ' written above.
            If Installed_Business_Type = Relax_Business_Type.WineShop Then
                MyRep.Add("Maj_Code", "MajorCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                MyRep.Add("Maj_Id", "Major Id", 80, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                MyRep.Add("Maj_Name", "Major Name", 250, False, "", "", "L", True, False, "", 0, True, 0, False, "", False)
                MyRep.Add("Item_Id", "Item Code", 80, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                MyRep.Add("Item_Name", "Item Name", 200, False, "", "", "L", False, False, "", 0, False, 0.48, False, "", False)

                ' Same test as in the query, so only columns that the chosen query actually
                ' returns are added.
                If TmpBr_Filter <> "" Then
                    MyRep.Add("Bill_Qty", "Qty", 100, False, "#0", "Sum", "R", False, False, "", 0, False, 0.14, False, "", False)
                    MyRep.Add("Bill_Free_Qty", "Free Qty", 100, True, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                    MyRep.Add("Bill_Net_Amt", "Item Amt", 100, False, "#0", "Sum", "R", False, False, "", 0, False, 0.2, False, "", False)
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
                    MyRep.Add("Bill_Profit_Perc", "Profit %", 80, True, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)
                Else
                    MyRep.Add("Bill_Net_Amt", "Item Amt", 100, False, "#0", "Sum", "R", False, False, "", 0, False, 0.2, False, "", False)
                    For J = 0 To Branch_Dv.Count - 1        'Where BranchCode Is Optional
                        ' The column name is built the same way as the SQL alias, with spaces in
                        ' Branch_Id changed to underscores. The heading keeps the raw Branch_Id
                        ' text.
                        MyRep.Add((Branch_Dv(J)("Branch_Id") & "").ToString.Replace(" ", "_"), Branch_Dv(J)("Branch_Id") & "", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.2, False, "", False)
                    Next
                End If
            Else
                MyRep.Add("Maj_Code", "MajorCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                MyRep.Add("Maj_Id", "Major Id", 80, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                MyRep.Add("Maj_Name", "Major Name", 250, False, "", "", "L", True, False, "", 0, True, 0, False, "", False)
                MyRep.Add("Item_Id", "Item Code", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                MyRep.Add("Item_Name", "Item Name", 140, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)

                If TmpBr_Filter <> "" Then
                    MyRep.Add("Bill_Qty", "Qty", 30, False, "#0", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                    MyRep.Add("Bill_Free_Qty", "Free Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                    MyRep.Add("Bill_Net_Amt", "Item Amount", 100, False, "#0", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                    MyRep.Add("Bill_Basic_Amt", "Basic Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                    MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                    MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                    MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                    MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                    ' The exchange discount gets a width of 100 only for metal shops. Other
                    ' business types add it with width 0 and the fourth argument set to True.
                    If Installed_Business_Type = Relax_Business_Type.MetalShop Then
                        MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                    Else
                        MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                    End If
                    MyRep.Add("Bill_Vat_Amt", "Vat Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                    MyRep.Add("Bill_Void_Qty", "Void Qty", 80, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                    MyRep.Add("Void_Amt", "Void Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

                    MyRep.Add("Bill_Profit_Amt", "Profit Amt", 80, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                    MyRep.Add("Bill_Profit_Perc", "Profit %", 80, False, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)
                Else
                    MyRep.Add("Bill_Net_Amt", "Item Amount", 100, False, "#0", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                    For K = 0 To Branch_Dv.Count - 1        'Where BranchCode Is Optional
                        MyRep.Add((Branch_Dv(K)("Branch_Id") & "").ToString.Replace(" ", "_"), Branch_Dv(K)("Branch_Id") & "", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                    Next
                End If
            End If

            ' Columns and view must be fully configured before Execute, which is called once after
            ' all Add calls.
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()
            ' The handler is attached to the MyRep instance just created, so each run wires its
            ' own report to Drill_Down_Report.
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ' Any failure while building, filling or executing is reported with the form and
            ' method name. Whatever report state was set before the error stays as it is.
            Call ShowErrorMsg(Me.Name, "Report_MajorGrpSum", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

#End Region

End Class
