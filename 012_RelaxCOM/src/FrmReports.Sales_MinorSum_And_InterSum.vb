' Builds two sales summary reports from the rows in TmpSqlTable: one grouped by the Min_* columns
' and one grouped by the Int_* columns. Each method first builds a SQL SELECT. When a branch
' filter is set, the SELECT returns full quantity, discount, VAT, void and profit sums. When no
' branch filter is set, it returns the net amount plus one column for each branch row in
' Branch_Dv. The query is filled into Con_DataSet through con and wrapped in a DataView sorted by
' name. That view is then handed to a new Bp_Report docked in Pan_Rep, whose column list must
' match the SELECT aliases exactly. The form-level Sql and MyRep fields are overwritten on each
' call, and the Drill_Down handler is attached only after Execute.
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.Math
Imports Bp_Panel
Imports ZendeNo

Partial Public Class FrmReports
    Inherits System.Windows.Forms.Form

#Region "Report View"

#Region "Item Wise Tran Report"

    ''' <summary>
    ''' Shows the summary grouped by Min_Code, Min_Id and Min_Name. Any exception is shown through
    ''' ShowErrorMsg rather than raised to the caller.
    ''' </summary>
    Private Sub Report_MinorSum()
        Dim Filter As String
        Dim DV_SalesBillReturn As New DataView
        Dim StrAndMinorCode As String = ""
        Dim StrDefaultFilter As String = ""

        Try
            ' The default filter is read first but appended last, after the book type and branch
            ' conditions.
            StrDefaultFilter = Get_Default_Filter()
            ' Filter is read once because the same empty or non-empty test chooses both the SELECT
            ' columns and the report columns further down, and the two must agree.
            Filter = Get_Branch_Filter()

            Sql = "Select "
            Sql += " Min_Code"
            Sql += ", Min_Id"
            Sql += ", Min_Name"

            If Filter <> "" Then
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
                ' The divisor falls back to 1 when net minus VAT sums to zero, so the division
                ' cannot fail. Example: profit 25, net 125, VAT 25 gives 25 * 100 / 100 = 25.
                Sql += ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(Bill_Net_Amt - Bill_Vat_Amt) <> 0 then Sum(Bill_Net_Amt - Bill_Vat_Amt) else 1 end as Bill_Profit_Perc"
            Else
                Sql += ", Sum(Bill_Net_Amt) as Bill_Net_Amt"
                ' Pivots net amount into one conditional sum per branch row: Bill_Net_Amt is
                ' counted only where Outlet_Code equals that branch's Branch_Code, and Val turns a
                ' blank code into 0. The alias is Branch_Id with spaces turned into underscores,
                ' so "Main Shop" becomes Main_Shop.
                For I = 0 To Branch_Dv.Count - 1
                    Sql += ", Sum(case when Outlet_Code = " & Val(Branch_Dv.Item(I).Item("Branch_Code") & "") & " then Bill_Net_Amt else 0 end) as "
                    Sql += Quote_Column_Alias((Branch_Dv.Item(I).Item("Branch_Id") & "").ToString.Replace(" ", "_"))
                Next
            End If

            Sql += " from " & TmpSqlTable

            ' Holds the connector for the next condition: " where " until a condition is written,
            ' then " and ". This lets the optional conditions below combine in any mix.
            StrAndMinorCode = " where "

            ' Added only for a positive book type. The text "Bill_Book_Type = n" must keep exactly
            ' this form, because the Replace call for Report_Query searches for it.
            If Drill_Down_Report_Book_Type > 0 Then Sql += " where Bill_Book_Type = " & Drill_Down_Report_Book_Type : StrAndMinorCode = " and "

            If Filter <> "" Then
                Sql += StrAndMinorCode & Filter : StrAndMinorCode = " and "
            Else
                ' With no branch filter, this condition keeps a WHERE clause in place so the
                ' default filter can follow with " and ". The comparison holds for every row whose
                ' outlet_code is not null.
                Sql += StrAndMinorCode & " outlet_code = outlet_code" : StrAndMinorCode = " and "
            End If

            If StrDefaultFilter <> "" Then Sql += StrAndMinorCode & StrDefaultFilter

            ' Groups on exactly the three non-aggregated SELECT columns; adding a plain column to
            ' the SELECT requires adding it here too.
            Sql += " Group by "
            Sql += " Min_Code"
            Sql += ", Min_Id"
            Sql += ", Min_Name"


            ' Drops any earlier table of this name before filling, so the view below reads only
            ' this run's rows.
            con.Remove_DataTable("Sales_MinorSum_Report", False)
            con.Fill_DataSet(Sql, "Sales_MinorSum_Report", False)

            ' No row filter is applied; only current rows are shown, ordered by Min_Name.
            DV_SalesBillReturn = New DataView(Con_DataSet.Tables("Sales_MinorSum_Report"), "", "Min_Name", DataViewRowState.CurrentRows)

            ' The previous report is disposed only when Drill_Down_Report_Query is empty. During a
            ' drill-down the old instance is not disposed before MyRep is reassigned.
            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then MyRep.Dispose()
            MyRep = New Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            ' Stores the query with the book type value swapped for @Book@. When the book type is
            ' 0 no such condition was written, so the Replace finds nothing and the query is
            ' stored unchanged.
            MyRep.Report_Query = Replace(Sql, "Bill_Book_Type = " & Drill_Down_Report_Book_Type, "Bill_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "Bill_Book_Type"
            MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            MyRep.Report_View = DV_SalesBillReturn
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Minor Category Sales Summary"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            ' The drill-down format quotes its single placeholder as text, and
            ' Report_Drill_Down_Param names Min_Code as the column that supplies it. For example,
            ' code 12 gives Min_Code = '12'.
            MyRep.Report_Drill_Down_Query = "Min_Code = '{0}'"
            MyRep.Report_Drill_Down_Param = "Min_Code"
            MyRep.Report_Drill_Down_Report_Type = "ProdSum"

            ' Min_Code is added with width 0, so it is carried in the report without taking
            ' visible space.
            MyRep.Add("Min_Code", "MinorCode", 0 , True, , , "L")
            MyRep.Add("Min_Id", "Minor Id", 80 , , , , "L")
            MyRep.Add("Min_Name", "Minor Name", 250, , , , "L", True)

            ' Mirrors the SELECT branch through the same Filter test. Names must match the
            ' aliases, including Void_Amt, which drops the Bill_ prefix.
            If Filter <> "" Then
                MyRep.Add("Bill_Qty", "Qty", 100, , , "Sum")
                MyRep.Add("Bill_Free_Qty", "Free Qty", 100, , , "Sum")
                MyRep.Add("Bill_Net_Amt", "Item Amount", 100, , "#0.00", "Sum")
                MyRep.Add("Bill_Basic_Amt", "Basic Amt", 100, , "#0.00", "Sum")
                MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, , "#0.00", "Sum")
                MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, , "#0.00", "Sum")
                MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, , "#0.00", "Sum")
                MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, , "#0.00", "Sum")
                ' The exchange column is always added because the SELECT always returns it;
                ' outside MetalShop installs it gets width 0.
                If Installed_Business_Type = Relax_Business_Type.MetalShop Then
                    MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, , "#0.00", "Sum")
                Else
                    MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#0.00", "Sum")
                End If
                MyRep.Add("Bill_Vat_Amt", "Vat Amt", 100, , "#0.00", "Sum")
                MyRep.Add("Bill_Void_Qty", "Void Qty", 80, , , "Sum")
                MyRep.Add("Void_Amt", "Void Amt", 100, , "#0.00", "Sum")
                MyRep.Add("Bill_Profit_Amt", "Profit Amt", 80, , "#0.00", "Sum")
                ' Profit % has no "Sum" aggregate, since adding up row percentages would not give
                ' the percentage of the totals.
                MyRep.Add("Bill_Profit_Perc", "Profit %", 80, , "#0.00")
            Else
                MyRep.Add("Bill_Net_Amt", "Item Amount", 100, , "#0.00", "Sum")
                ' Adds one column per branch under the same underscored name as the SQL alias,
                ' captioned with the raw Branch_Id. Branch_Dv must not change between building the
                ' query and adding these columns.
                For I = 0 To Branch_Dv.Count - 1
                    MyRep.Add(((Branch_Dv.Item(I).Item("Branch_Id") & "").ToString.Replace(" ", "_")), (Branch_Dv.Item(I).Item("Branch_Id") & ""), 100, , "#0.00", "Sum", , , True)
                Next
            End If

            ' Called only after every column has been added.
            MyRep.Execute()

            MyRep.BringToFront()
            MyRep.Focus()

            ' Each call creates a new MyRep, so the handler is attached once per instance.
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ' The form name and method name are passed so the message identifies which report
            ' failed.
            ShowErrorMsg(Me.Name, "Report_MinorSum", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same steps as Report_MinorSum, but over Int_Code, Int_Id and Int_Name, the table
    ''' Sales_InterSum_Report and its own title. A change to the column set or filters in one method
    ''' leaves the two reports different unless it is repeated here.
    ''' </summary>
    Private Sub Report_InterSum()
        Dim Filter As String
        Dim DV_SalesBillReturn As New DataView
        Dim StrAndInterCode As String = ""
        Dim StrDefaultFilter As String = ""

        Try
            StrDefaultFilter = Get_Default_Filter()
            Filter = Get_Branch_Filter()

            Sql = "Select "
            Sql += " Int_Code"
            Sql += ", Int_Id"
            Sql += ", Int_Name"

            If Filter <> "" Then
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
                ' Same zero-divisor guard as the other report: the divisor becomes 1 when net
                ' minus VAT sums to zero.
                Sql += ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(Bill_Net_Amt - Bill_Vat_Amt) <> 0 then Sum(Bill_Net_Amt - Bill_Vat_Amt) else 1 end as Bill_Profit_Perc"
            Else
                Sql += ", Sum(Bill_Net_Amt) as Bill_Net_Amt"
                For I = 0 To Branch_Dv.Count - 1
                    Sql += ", Sum(case when Outlet_Code = " & Val(Branch_Dv.Item(I).Item("Branch_Code") & "") & " then Bill_Net_Amt else 0 end) as "
                    Sql += Quote_Column_Alias((Branch_Dv.Item(I).Item("Branch_Id") & "").ToString.Replace(" ", "_"))
                Next
            End If

            Sql += " from " & TmpSqlTable

            ' Starts as " where " and becomes " and " once any condition has been written.
            StrAndInterCode = " where "

            If Drill_Down_Report_Book_Type > 0 Then Sql += " where Bill_Book_Type = " & Drill_Down_Report_Book_Type : StrAndInterCode = " and "

            If Filter <> "" Then
                Sql += StrAndInterCode & Filter : StrAndInterCode = " and "
            Else
                Sql += StrAndInterCode & " outlet_code = outlet_code" : StrAndInterCode = " and "
            End If

            If StrDefaultFilter <> "" Then Sql += StrAndInterCode & StrDefaultFilter

            Sql += " Group by "
            Sql += " Int_Code"
            Sql += ", Int_Id"
            Sql += ", Int_Name"


            con.Remove_DataTable("Sales_InterSum_Report", False)
            con.Fill_DataSet(Sql, "Sales_InterSum_Report", False)

            ' Rows are sorted by Int_Name for display.
            DV_SalesBillReturn = New DataView(Con_DataSet.Tables("Sales_InterSum_Report"), "", "Int_Name", DataViewRowState.CurrentRows)

            If Drill_Down_Report_Query = String.Empty And MyRep IsNot Nothing Then MyRep.Dispose()
            MyRep = New Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            ' The book type literal must match the text written above for the @Book@ substitution
            ' to take effect.
            MyRep.Report_Query = Replace(Sql, "Bill_Book_Type = " & Drill_Down_Report_Book_Type, "Bill_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "Bill_Book_Type"
            MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            MyRep.Report_View = DV_SalesBillReturn
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Inter Category Sales Summary"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            ' The clicked row's Int_Code fills the quoted {0}; the same "ProdSum" report type is
            ' used as in the Min_* summary.
            MyRep.Report_Drill_Down_Query = "Int_Code = '{0}'"
            MyRep.Report_Drill_Down_Param = "Int_Code"
            MyRep.Report_Drill_Down_Report_Type = "ProdSum"

            MyRep.Add("Int_Code", "InterCode", 0 , True, , , "L")
            MyRep.Add("Int_Id", "Inter Id", 80 , , , , "L")
            MyRep.Add("Int_Name", "Inter Name", 250, , , , "L", True)

            If Filter <> "" Then
                MyRep.Add("Bill_Qty", "Qty", 100, , , "Sum")
                MyRep.Add("Bill_Free_Qty", "Free Qty", 100, , , "Sum")
                MyRep.Add("Bill_Net_Amt", "Item Amount", 100, , "#0.00", "Sum")
                MyRep.Add("Bill_Basic_Amt", "Basic Amt", 100, , "#0.00", "Sum")
                MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, , "#0.00", "Sum")
                MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, , "#0.00", "Sum")
                MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, , "#0.00", "Sum")
                MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, , "#0.00", "Sum")
                If Installed_Business_Type = Relax_Business_Type.MetalShop Then
                    MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, , "#0.00", "Sum")
                Else
                    MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#0.00", "Sum")
                End If
                MyRep.Add("Bill_Vat_Amt", "Vat Amt", 100, , "#0.00", "Sum")
                MyRep.Add("Bill_Void_Qty", "Void Qty", 80, , , "Sum")
                MyRep.Add("Void_Amt", "Void Amt", 100, , "#0.00", "Sum")
                MyRep.Add("Bill_Profit_Amt", "Profit Amt", 80, , "#0.00", "Sum")
                MyRep.Add("Bill_Profit_Perc", "Profit %", 80, , "#0.00")
            Else
                MyRep.Add("Bill_Net_Amt", "Item Amount", 100, , "#0.00", "Sum")
                ' Column names follow the SQL aliases built from Branch_Id, so both loops must
                ' apply the same space-to-underscore change.
                For I = 0 To Branch_Dv.Count - 1
                    MyRep.Add(((Branch_Dv.Item(I).Item("Branch_Id") & "").ToString.Replace(" ", "_")), (Branch_Dv.Item(I).Item("Branch_Id") & ""), 100, , "#0.00", "Sum", , , True)
                Next
            End If

            MyRep.Execute()

            MyRep.BringToFront()
            MyRep.Focus()

            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            ' Reports failures under this method's name.
            ShowErrorMsg(Me.Name, "Report_InterSum", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

#End Region

#End Region

#Region "Variables"

#End Region

End Class
