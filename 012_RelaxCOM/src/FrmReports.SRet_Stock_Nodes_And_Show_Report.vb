' Builds three report menus in the Tv_RepBar tree: bill-wise sales return, item-wise sales return
' and current stock. Show_Report maps a report key to one of many Report_ routines, and its keys
' match the child node names those menus add. Get_Time_Filed turns a list of column names from the
' database into SQL aggregate expressions. Report_MonSum queries TmpSqlTable into the shared
' Con_DataSet, then configures a Bp_Report control in Pan_Rep. Its drill-down is wired back
' through the DailySum key that Show_Report handles.
Imports Bp_Panel
Imports ZendeNo

Partial Public Class FrmReports
    Inherits Form

    ''' <summary>
    ''' Adds two bold top-level groups, Summary and Detail, then hangs two report leaves under each
    ''' by looking the groups up by key.
    ''' </summary>
    Private Sub Fill_Nodes_SRet_Billwise()
        Dim M_Node_Main As TreeNode
        Try
            M_Node_Main = New TreeNode
            With M_Node_Main
                .Text = "Summary"
                .Name = "SRetSum"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            ' Each group must be in Tv_RepBar.Nodes before the lookups below, because the string
            ' indexer searches only the top-level collection.
            Tv_RepBar.Nodes.Add(M_Node_Main)

            M_Node_Main = New TreeNode
            With M_Node_Main
                .Text = "Detail"
                .Name = "SRetDtl"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(M_Node_Main)

            With Tv_RepBar
                ' The key "SretSum" differs in case from the Name "SRetSum" set above. The lookup
                ' still resolves, because the TreeNodeCollection string indexer ignores case.
                .Nodes("SretSum").Nodes.Add("SretMonSum", "Monthly Summary")
                .Nodes("SretSum").Nodes.Add("SretDailySum", "Daily Summary")

                .Nodes("SretDtl").Nodes.Add("SretDetail", "Bill wise Sales Return")
                .Nodes("SretDtl").Nodes.Add("SretCredit", "Credit Note")

                ' Children are added with plain text, so only the two groups carry the bold 10pt
                ' NodeFont. The leaves use the regular 9pt tree font set next, and ExpandAll
                ' leaves every leaf visible at once.
                .ExpandAll()
                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Fill_Nodes_SRet_Billwise", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as the bill-wise menu, with three groups (Summary, Detail, Tax) and four leaves
    ''' whose keys match the Sret cases in Show_Report.
    ''' </summary>
    Private Sub Fill_Nodes_SRet_Itemwise()
        Dim M_Node_Main As TreeNode
        Try
            M_Node_Main = New TreeNode
            With M_Node_Main
                .Text = "Summary"
                .Name = "SretProdSum"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(M_Node_Main)


            M_Node_Main = New TreeNode
            With M_Node_Main
                .Text = "Detail"
                .Name = "SretProdDtl"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(M_Node_Main)

            M_Node_Main = New TreeNode
            With M_Node_Main
                .Text = "Tax"
                .Name = "SretTax"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(M_Node_Main)

            With Tv_RepBar
                ' The leaf key here equals its parent's name. The lookup still finds the parent,
                ' because it runs against the top-level collection and the leaf lives one level
                ' down.
                .Nodes("SretProdSum").Nodes.Add("SretProdSum", "Product Summary")
                .Nodes("SretProdDtl").Nodes.Add("SretProdDetail", "Product Detail")
                .Nodes("SretTax").Nodes.Add("SretTaxSum", "Tax Summary")
                .Nodes("SretTax").Nodes.Add("SretTaxDet", "Tax Detail")

                .ExpandAll()
                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Fill_Nodes_Itemwise", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the stock menu with three groups. Stock Summary and Non Moving Stock each get six
    ''' leaves, and Group wise Summary gets five, which has no product entry.
    ''' </summary>
    Private Sub Fill_Nodes_CurStock()
        Dim M_Node_Main As TreeNode
        Try
            M_Node_Main = New TreeNode
            With M_Node_Main
                .Text = "Stock Summary"
                .Name = "StockSum"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(M_Node_Main)

            M_Node_Main = New TreeNode
            With M_Node_Main
                .Text = "Group wise Summary"
                .Name = "StockGrpSum"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(M_Node_Main)

            M_Node_Main = New TreeNode
            With M_Node_Main
                .Text = "Non Moving Stock"
                .Name = "NonMovStockSum"
                .NodeFont = New Font("Verdana", 10, FontStyle.Bold)
                .BackColor = UserColourGridBackSelectColor
                .ForeColor = UserColourGridForeSelectColor
            End With
            Tv_RepBar.Nodes.Add(M_Node_Main)

            With Tv_RepBar
                ' Each leaf key here, such as StkProdSum or NonMovMfrSum, has a matching case in
                ' Show_Report.
                .Nodes("StockSum").Nodes.Add("StkProdSum", "Product Summary")
                .Nodes("StockSum").Nodes.Add("StkMfrSum", "Mfr Summary")
                .Nodes("StockSum").Nodes.Add("StkBrandSum", "Brand Summary")
                .Nodes("StockSum").Nodes.Add("StkMajorSum", "Major Summary")
                .Nodes("StockSum").Nodes.Add("StkMinorSum", "Minor Summary")
                .Nodes("StockSum").Nodes.Add("StkInterSum", "Inter Summary")

                .Nodes("StockGrpSum").Nodes.Add("StkMfrGrpSum", "Mfr wise Summary")
                .Nodes("StockGrpSum").Nodes.Add("StkBrandGrpSum", "Brand wise Summary")
                .Nodes("StockGrpSum").Nodes.Add("StkMajorGrpSum", "Major wise Summary")
                .Nodes("StockGrpSum").Nodes.Add("StkMinorGrpSum", "Minor wise Summary")
                .Nodes("StockGrpSum").Nodes.Add("StkInterGrpSum", "Inter wise Summary")

                .Nodes("NonMovStockSum").Nodes.Add("NonMovProdSum", "Product Summary")
                .Nodes("NonMovStockSum").Nodes.Add("NonMovMfrSum", "Mfr Summary")
                .Nodes("NonMovStockSum").Nodes.Add("NonMovBrandSum", "Brand Summary")
                .Nodes("NonMovStockSum").Nodes.Add("NonMovMajorSum", "Major Summary")
                .Nodes("NonMovStockSum").Nodes.Add("NonMovMinorSum", "Minor Summary")
                .Nodes("NonMovStockSum").Nodes.Add("NonMovInterSum", "Inter Summary")

                .ExpandAll()
                .Font = New Font("Verdana", 9, FontStyle.Regular)
                .FullRowSelect = True
            End With
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Fill_Nodes_CurStock", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Dispatches a report key to its Report_ routine. The filter panel is hidden first so the
    ''' report area is not covered.
    ''' </summary>
    Private Sub Show_Report(ByVal Rep_Type As String)
        Try
            If Panel_Filter.Visible = True Then Panel_Filter.Visible = False

            ' Both sides are upper-cased, so the match ignores case: "sretmonsum" and "SretMonSum"
            ' both reach Report_SretMonSum. A key with no case runs no report, and execution still
            ' reaches the Tab keystroke below.
            Select Case Rep_Type.ToUpper
                Case "MonSum".ToUpper
                    Call Report_MonSum()

                Case "DailySum".ToUpper
                    Call Report_DailySum()
                Case "Detail".ToUpper
                    Call Report_Detail()

                Case "MonCash".ToUpper
                    Call Report_MonCash()
                Case "MonCreditCard".ToUpper
                    Call Report_MonCard()
                Case "Cash".ToUpper
                    Call Report_Cash()
                Case "CreditCard".ToUpper
                    Call Report_Card()

                Case "ProdSum".ToUpper
                    Call Report_ProdSum()
                Case "MfrSum".ToUpper
                    Call Report_MfrSum()
                Case "BrandSum".ToUpper
                    Call Report_BrandSum()
                Case "MajorSum".ToUpper
                    Call Report_MajorSum()
                Case "MinorSum".ToUpper
                    Call Report_MinorSum()
                Case "InterSum".ToUpper
                    Call Report_InterSum()

                Case "MfrGrpSum".ToUpper
                    Call Report_MfrGrpSum()
                Case "BrandGrpSum".ToUpper
                    Call Report_BrandGrpSum()
                Case "MajorGrpSum".ToUpper
                    Call Report_MajorGrpSum()
                Case "MinorGrpSum".ToUpper
                    Call Report_MinorGrpSum()
                Case "InterGrpSum".ToUpper
                    Call Report_InterGrpSum()

                Case "SretMonSum".ToUpper
                    Call Report_SretMonSum()
                Case "SretDailySum".ToUpper
                    Call Report_SretDailySum()
                Case "SretDetail".ToUpper
                    Call Report_SretDetail()
                Case "SretCredit".ToUpper
                    Call Report_SretCredit()

                Case "SretProdSum".ToUpper
                    Call Report_SretProdSum()
                Case "SretProdDetail".ToUpper
                    Call Report_SretProdDtl()
                Case "SretTaxSum".ToUpper
                    Call Report_SretTaxSum()
                Case "SretTaxDet".ToUpper
                    Call Report_SretTaxDtl()

                Case "StkProdSum".ToUpper
                    Call Report_StkProdSum()
                Case "StkMfrSum".ToUpper
                    Call Report_StkMfrSum()
                Case "StkBrandSum".ToUpper
                    Call Report_StkBrandSum()
                Case "StkMajorSum".ToUpper
                    Call Report_StkMajorSum()
                Case "StkMinorSum".ToUpper
                    Call Report_StkMinorSum()
                Case "StkInterSum".ToUpper
                    Call Report_StkInterSum()

                Case "StkMfrGrpSum".ToUpper
                    Call Report_StkMfrGrpSum()
                Case "StkBrandGrpSum".ToUpper
                    Call Report_StkBrandGrpSum()
                Case "StkMajorGrpSum".ToUpper
                    Call Report_StkMajorGrpSum()
                Case "StkMinorGrpSum".ToUpper
                    Call Report_StkMinorGrpSum()
                Case "StkInterGrpSum".ToUpper
                    Call Report_StkInterGrpSum()

                Case "NonMovProdSum".ToUpper
                    Call Report_NonMovProdSum()
                Case "NonMovMfrSum".ToUpper
                    Call Report_NonMovMfrSum()
                Case "NonMovBrandSum".ToUpper
                    Call Report_NonMovBrandSum()
                Case "NonMovMajorSum".ToUpper
                    Call Report_NonMovMajorSum()
                Case "NonMovMinorSum".ToUpper
                    Call Report_NonMovMinorSum()
                Case "NonMovInterSum".ToUpper
                    Call Report_NonMovInterSum()
            End Select
            ' Sends a Tab keystroke to the active window after any report, matched or not. This
            ' moves focus on from the control that had it when the report was built.
            SendKeys.Send("{Tab}")
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Show_Report", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Runs Query for a single comma-separated value and returns it as it stands, or builds SQL sum
    ''' expressions from it when Field_List is True. On any exception it shows the error and returns
    ''' an empty string.
    ''' </summary>
    Private Function Get_Time_Filed(ByVal Query As String, ByVal Field_List As Boolean) As String
        Dim Fld_List As String = String.Empty
        Dim Hour_Fld As String = String.Empty
        Try
            Hour_Fld = con.GetValue(Query)
            Fld_List = Hour_Fld
            ' Example: a value of "[10],[11]" becomes "Sum(isnull([10], 0)) as 'Hrs_10',
            ' Sum(isnull([11], 0)) as 'Hrs_11'". isnull turns missing hours into zero before
            ' summing, and the brackets are stripped only in the alias.
            If Field_List = True Then
                Fld_List = String.Empty
                ' The string is split again on every pass instead of once. Parts are not trimmed,
                ' so any space after a comma is carried into both the expression and the alias.
                For I As Integer = 0 To Hour_Fld.Split(",").ToArray.Count - 1
                    ' The separator goes before every item except the first, so the list has no
                    ' leading or trailing comma.
                    If Fld_List <> String.Empty Then Fld_List += ", "

                    Fld_List += "Sum("
                    Fld_List += "isnull(" & Hour_Fld.Split(",").ToArray()(I) & ", 0)"
                    Fld_List += ")"
                    Fld_List += " as 'Hrs_" & Hour_Fld.Split(",").ToArray()(I).Replace("[", "").Replace("]", "") & "'"
                Next
            End If
            Return Fld_List
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Get_Time_Filed", ex, "", MsgBoxStyle.Critical)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Builds the monthly sales summary: one row per branch per calendar month, holding
    ''' payment-mode totals, discounts, tax, profit and bill count.
    ''' </summary>
    Private Sub Report_MonSum()
        Dim Branch As String
        Dim TmpView As New DataView
        Try
            Branch = Get_Branch_Filter()

            Sql = "Select"
            ' Month and year are returned as separate columns so drill-down can pass them on.
            ' min(Bill_Date) gives each group one real date, which sorts the months and is shown
            ' as "MMMM yyyy".
            Sql += " Branch_Id, month(Bill_Date) Month_Bill_Date, year(Bill_Date) Year_Bill_Date, min(Bill_Date) Bill_Date, Sum(Bill_Net_Amt) as Bill_Net_Amt"
            Sql += ", Sum(Cash) as Cash, Sum(Cheque) as Cheque, Sum(Credit) as Credit, Sum(CreditCard) as CreditCard, Sum(Coupon) as Coupon, Sum(DueBill) as DueBill"
            Sql += ", Sum(Bill_Basic_Amt) as Bill_Basic_Amt, Sum(Bill_Item_Disc_Amt) as Bill_Item_Disc_Amt, Sum(Bill_Item_Disc2_Amt) as Bill_Item_Disc2_Amt"
            Sql += ", Sum(Bill_Cash_Disc1_Amt) as Bill_Cash_Disc1_Amt, Sum(Bill_Cash_Disc2_Amt) as Bill_Cash_Disc2_Amt, Sum(Bill_Redeem_Dis_amt) as Bill_Redeem_Dis_amt"
            Sql += ", Sum(Bill_Exchange_amt) as Bill_Exchange_amt, Sum(Bill_Vat_Amt) as Bill_Vat_Amt"
            Sql += ", Sum(Bill_Round_Off_Amt) as Bill_Round_Off_Amt, Sum(Bill_Paym_SrvChrg_Amt) as Bill_Paym_SrvChrg_Amt"
            Sql += ", Sum(Bill_Profit_Amt) as Bill_Profit_Amt"
            ' Profit percentage is figured on amounts net of VAT, and a zero base is swapped for 1
            ' to avoid dividing by zero. Example: profit 150, net 1180, VAT 180 gives 150*100/1000
            ' = 15.
            Sql += ", (Sum(Bill_Profit_Amt) * 100) / case when Sum(Bill_Net_Amt - Bill_Vat_Amt) <> 0 then Sum(Bill_Net_Amt - Bill_Vat_Amt) else 1 end as Bill_Profit_Perc"
            ' Count(Bill_Date) counts rows whose date is not null, which serves as the number of
            ' bills in the month.
            Sql += ", Count(Bill_Date) as Total_Bills"
            ' The query adds no date condition of its own, so the period depends on what
            ' TmpSqlTable already holds. The date pickers are used only for the period caption.
            Sql += " from " & TmpSqlTable
            If Branch <> "" Then
                Sql += " where " & Branch
            Else
                ' This always-true condition gives the WHERE clause something to start with. The
                ' book-type filter below can then always begin with " and", whether or not a
                ' branch filter exists.
                Sql += " where outlet_code = outlet_code"
            End If
            ' A book type of zero or less means no book-type filter is applied.
            If Drill_Down_Report_Book_Type > 0 Then Sql += " and Bill_Book_Type = " & Drill_Down_Report_Book_Type
            Sql += " Group by Branch_Id, month(Bill_Date), year(Bill_Date)"

            ' The previous result table is removed before filling so the named table in
            ' Con_DataSet is rebuilt from this query alone.
            con.Remove_DataTable("Sales_MonSum_Report", False)
            con.Fill_DataSet(Sql, "Sales_MonSum_Report", False)
            ' The view is sorted by branch and then by the representative date, so each branch's
            ' months run in calendar order.
            TmpView = New DataView(Con_DataSet.Tables("Sales_MonSum_Report"), "", "Branch_Id,Bill_Date", DataViewRowState.CurrentRows)

            ' When no drill-down query is set, the old report control is disposed before it is
            ' replaced. During a drill-down, the earlier report is kept and the new one is brought
            ' in front of it.
            If Drill_Down_Report_Query = String.Empty And MyRep Is Nothing = False Then MyRep.Dispose()
            MyRep = New ZendeNo.Bp_Report

            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            ' The literal book-type value is replaced by the @Book@ placeholder in the stored
            ' query. Example: type 2 turns "Bill_Book_Type = 2" into "Bill_Book_Type = @Book@".
            ' With type 0 the text is absent, so the query is stored unchanged.
            MyRep.Report_Query = Replace(Sql, "Bill_Book_Type = " & Drill_Down_Report_Book_Type, "Bill_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "Bill_Book_Type"
            MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            MyRep.Report_View = TmpView
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Sales Monthly Summary"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            MyRep.Name = MyRep.Report_Title
            MyRep.Report_Graph_Field = "Bill_Date"
            ' The drill-down condition is filled from the clicked row's Month_Bill_Date and
            ' Year_Bill_Date, in that order, and opens the "DailySum" report that Show_Report
            ' dispatches to Report_DailySum.
            MyRep.Report_Drill_Down_Query = "month(Bill_Date) = {0} and year(Bill_Date) = {1}"
            MyRep.Report_Drill_Down_Param = "Month_Bill_Date, Year_Bill_Date"
            MyRep.Report_Drill_Down_Report_Type = "DailySum"


            MyRep.Add("Branch_Id", "Branch", 100, False, "", "", "L", False, False, "", 0, False, 0, False, "", False)
            ' Month and year use width 0 with the fourth argument True, the same pairing used
            ' below to suppress columns. They stay in the report's columns so the drill-down
            ' parameters can read them.
            MyRep.Add("Month_Bill_Date", "Month", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Year_Bill_Date", "Year", 0, True, "", "", "L", True, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Bill_Date", "Date", 110, False, "MMMM yyyy", "", "L", True, False, "", 0, False, 0, False, "", False)

            ' Bill amount is the only column here whose ninth argument is True.
            MyRep.Add("Bill_Net_Amt", "Bill Amount", 100, False, "#0.00", "Sum", "R", True, True, "", 0, False, 0, False, "", False)
            ' Cash is the only other column with the tenth argument set to True.
            MyRep.Add("Cash", "Cash Amount", 100, False, "#0.00", "Sum", "R", False, True, "", 0, False, 0, False, "", False)
            MyRep.Add("Cheque", "Cheque Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Credit", "Credit Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("CreditCard", "CreditCard Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Coupon", "Coupon Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("DueBill", "DueBill Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Bill_Basic_Amt", "Basic Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Bill_Item_Disc_Amt", "Item Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Bill_Item_Disc2_Amt", "Item Offer Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Bill_Cash_Disc1_Amt", "Cash Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Bill_Cash_Disc2_Amt", "Cash Offer Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)

            ' The redeem column is always added but gets width 0 and the suppress flag unless the
            ' loyalty module is installed. The SQL column therefore always has a matching report
            ' column.
            If Inst_Module_Loyalty = True Then
                MyRep.Add("Bill_Redeem_Dis_amt", "Redeem Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            Else
                MyRep.Add("Bill_Redeem_Dis_amt", "Redeem Disc Amt", 0, True, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            End If

            ' The exchange column is visible only for the metal shop business type and is
            ' otherwise added at width 0 with the suppress flag.
            If Installed_Business_Type = Relax_Business_Type.MetalShop Then
                MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            Else
                MyRep.Add("Bill_Exchange_amt", "Exchange Disc Amt", 0, True, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            End If

            MyRep.Add("Bill_Vat_Amt", "Vat Amount", 100, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Bill_Round_Off_Amt", "Round Off", 70, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Bill_Paym_SrvChrg_Amt", "SrvChrg Amt", 70, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Bill_Profit_Amt", "Profit Amt", 80, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)
            ' Profit % has no aggregate, because summing per-month percentages would not give a
            ' valid total percentage.
            MyRep.Add("Bill_Profit_Perc", "Profit %", 80, False, "#0.00", "", "R", False, False, "", 0, False, 0, False, "", False)
            MyRep.Add("Total_Bills", "Total Bills", 80, False, "#0.00", "Sum", "R", False, False, "", 0, False, 0, False, "", False)


            ' Execute runs only after every column is added, so the report is built with the full
            ' column list.
            MyRep.Execute()

            MyRep.BringToFront()
            MyRep.Focus()

            ' The Drill_Down handler is attached to each new report control after it is shown.
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report

        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Report_MonSum", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub


End Class
