' Builds and shows a sales summary grouped by minor category and item, read from the temporary
' sales table named by TmpSqlTable. The query's columns depend on whether a branch filter is
' active. With a filter it sums quantities, amounts, discounts, VAT, voids and profit. Without one
' it sums the net amount plus one pivoted net-amount column for each branch in Branch_Dv. The
' result is loaded into the shared dataset, sorted by minor and item name, and passed to a new
' report control whose layout differs for wine-shop installations, with the query saved so
' drill-down can rerun it.
Imports ZendeNo.Common
Imports ZendeNo.Mod_Encrypt_Decrypt
Imports System.ComponentModel
Imports Bp_Panel.Bp_Panel
Imports ZendeNo.Bp_Report


Partial Public Class FrmReports
    Inherits System.Windows.Forms.Form

#Region "Declaration Part <<<<---------------------------->>>>"

#End Region
#Region "Report MINOR ITEM GROUP WISE SUMMARY"
    ''' <summary>
    ''' Depends on shared form state: Sql, TmpSqlTable, Branch_Dv, Drill_Down_Report_Book_Type,
    ''' Drill_Down_Report_Query, MyRep and the two date pickers. Any exception goes to ShowErrorMsg
    ''' and is not rethrown, so callers never see a failure.
    ''' </summary>
    Private Sub Report_MinorGrpSum()
        Dim Dv As New DataView
        Dim BranchFilter As String, DefFilter As String, CondStr As String = ""
        BranchFilter = "" : DefFilter = ""
        Try
            BranchFilter = Get_Branch_Filter()
            DefFilter = Get_Default_Filter()

            Sql = "Select "
            Sql += " Min_Code"
            Sql += ", Min_Id"
            Sql += ", Min_Name"
            Sql += ", Item_Id"
            Sql += ", Item_Name"
            ' A non-empty branch filter selects the detailed column set. An empty one selects the
            ' per-branch pivot, and the report columns added below follow the same split.
            If BranchFilter <> "" Then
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
                ' Profit percentage is profit times 100 over net less VAT. For example, profit
                ' 150, net 1100 and VAT 100 give 150*100/1000 = 15. When net minus VAT sums to
                ' zero, the divisor becomes 1, so the value is simply profit times 100.
                Sql += ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(Bill_Net_Amt - Bill_Vat_Amt) <> 0 then Sum(Bill_Net_Amt - Bill_Vat_Amt) else 1 end as Bill_Profit_Perc"
            Else
                Sql += ", Sum(Bill_Net_Amt) as Bill_Net_Amt"
                ' Adds one conditional sum per Branch_Dv row. Branch_Code goes through Val, so a
                ' non-numeric code compares as 0. The alias comes from Branch_Id with spaces
                ' turned into underscores, e.g. "Main Store" becomes Main_Store. The report
                ' columns added later are built from that same underscore name.
                For CurRow As Integer = 0 To Branch_Dv.Count - 1
                    Sql += ", Sum(case when Outlet_Code = " & Val(Branch_Dv(CurRow)("Branch_Code") & "") & " then Bill_Net_Amt else 0 end) as " & Quote_Column_Alias((Branch_Dv(CurRow)("Branch_Id") & "").ToString.Replace(" ", "_"))
                Next
            End If

            Sql += " from " & TmpSqlTable
            ' CondStr holds the joining keyword for the next condition. It starts as " where " and
            ' changes to " and " once a condition has been written.
            CondStr = " where "
            ' The book-type condition appears only for a positive value. Its exact text
            ' "Bill_Book_Type = n" is matched again when Report_Query is built, so the two must
            ' stay identical.
            If Drill_Down_Report_Book_Type > 0 Then
                Sql += " where Bill_Book_Type = " & Drill_Down_Report_Book_Type
                CondStr = " and "
            End If
            If BranchFilter <> "" Then
                Sql += CondStr & BranchFilter
                CondStr = " and "
            Else
                ' Without a branch filter, this self-comparison makes sure a WHERE clause exists
                ' before DefFilter is joined with " and ". Under SQL semantics it also drops rows
                ' whose outlet_code is NULL.
                Sql += CondStr & " outlet_code = outlet_code"
                CondStr = " and "
            End If
            If DefFilter <> "" Then
                Sql += CondStr & DefFilter
            End If


            ' The grouping list must hold exactly the five non-aggregated columns in the select
            ' list, or the query fails.
            Sql += " Group by "
            Sql += " Min_Code"
            Sql += ", Min_Id"
            Sql += ", Min_Name"
            Sql += ", Item_Id"
            Sql += ", Item_Name"
            ' Runs before Fill_DataSet under the same table name, which the DataView below reads.
            con.Remove_DataTable("Sales_MinorGrpSum_Report", False)
            con.Fill_DataSet(Sql, "Sales_MinorGrpSum_Report", False)
            ' No row filter is applied. Rows are ordered by minor name, then item name.
            Dv = New DataView(Con_DataSet.Tables("Sales_MinorGrpSum_Report"), "", "Min_Name,Item_Name", DataViewRowState.CurrentRows)

            ' The earlier report control is disposed only when no drill-down query is active.
            ' During drill-down it is left in place while a new control is created.
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then MyRep.Dispose()
            MyRep = New ZendeNo.Bp_Report
            MyRep.Parent = Pan_Rep : MyRep.Dock = DockStyle.Fill
            ' Turns, for example, "Bill_Book_Type = 3" into "Bill_Book_Type = @Book@". When the
            ' book type is zero or negative, that text is not in Sql and the query is stored
            ' unchanged.
            MyRep.Report_Query = Replace(Sql, "Bill_Book_Type = " & Drill_Down_Report_Book_Type, "Bill_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "Bill_Book_Type"
            MyRep.Report_Book_Type = Drill_Down_Report_Book_Type

            MyRep.Report_View = Dv
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Minor Category wise Product Sales Summary"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            MyRep.Report_DocumentViewer = True
            ' The wine-shop layout differs from the general one in several Add arguments, such as
            ' the "#0" format for quantity and amount and the fractional values in the later
            ' position.
            If Installed_Business_Type = Relax_Business_Type.WineShop Then
                MyRep.Add("Min_Code", "MinorCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                MyRep.Add("Min_Id", "Minor Id", 80, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                MyRep.Add("Min_Name", "Minor Name", 250, False, "", "", "L", True, False, "", 0, True, 0, False, "", False)
                MyRep.Add("Item_Id", "Item Code", 80, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                MyRep.Add("Item_Name", "Item Name", 200, False, "", "", "L", False, False, "", 0, False, 0.48, False, "", False)
                ' Each field name here must match an alias produced by the matching query branch.
                If BranchFilter <> "" Then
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
                    ' The query aliases this sum as Void_Amt rather than Bill_Void_Amt, so this
                    ' field name must match that alias.
                    MyRep.Add("Void_Amt", "Void Amt", 100, True, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                    MyRep.Add("Bill_Profit_Amt", "Profit Amt", 80, True, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                    MyRep.Add("Bill_Profit_Perc", "Profit %", 80, True, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)
                Else
                    MyRep.Add("Bill_Net_Amt", "Item Amount", 100, False, "#0", "Sum", "R", False, False, "", 0, False, 0.2, False, "", False)
                    ' Rebuilds each branch column name with the same underscore rule as the SQL
                    ' aliases. The header shows the original Branch_Id.
                    For CurRow As Integer = 0 To Branch_Dv.Count - 1
                        MyRep.Add((Branch_Dv(CurRow)("Branch_Id") & "").ToString.Replace(" ", "_"), "" & Branch_Dv(CurRow)("Branch_Id"), 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0.2, False, "", False)
                    Next
                End If
            Else
                MyRep.Add("Min_Code", "MinorCode", 0, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                MyRep.Add("Min_Id", "Minor Id", 80, True, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                MyRep.Add("Min_Name", "Minor Name", 250, False, "", "", "L", True, False, "", 0, True, 0, False, "", False)
                MyRep.Add("Item_Id", "Item Code", 80, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                MyRep.Add("Item_Name", "Item Name", 200, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
                ' Same column split as the query: detailed columns with a branch filter,
                ' per-branch pivot without one.
                If BranchFilter <> "" Then
                    MyRep.Add("Bill_Qty", "Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                    MyRep.Add("Bill_Free_Qty", "Free Qty", 100, False, "", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                    MyRep.Add("Bill_Net_Amt", "Item Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                    MyRep.Add("Bill_Basic_Amt", "Basic Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                    MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                    MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                    MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                    MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                    ' The exchange discount column gets width 100 only for metal-shop
                    ' installations. Otherwise it is added with width 0.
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
                    MyRep.Add("Bill_Net_Amt", "Item Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                    For CurRow As Integer = 0 To Branch_Dv.Count - 1
                        MyRep.Add((Branch_Dv(CurRow)("Branch_Id") & "").ToString.Replace(" ", "_"), "" & Branch_Dv(CurRow)("Branch_Id"), 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
                    Next
                End If
            End If
            ' Runs only after the view, titles and every column have been set, so all Add calls
            ' must come before it.
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()
            ' The drill-down handler is attached to the new control after it has executed. Each
            ' call wires it to that instance only.
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_MinorGrpSum", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

End Class
