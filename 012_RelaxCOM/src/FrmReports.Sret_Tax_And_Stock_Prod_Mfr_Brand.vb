' Builds SQL Server queries for sales-return tax summaries and for stock totals per product,
' manufacturer and brand, loads each result into a named table of Con_DataSet through con, and
' shows it in a new ZendeNo.Bp_Report docked in Pan_Rep. The report methods share the form-level
' Sql string, the MyRep control and the drill-down fields, so each call overwrites Sql and
' replaces MyRep. The tax reports read the date pickers and Drill_Down_Report_Book_Type. The stock
' reports read TmpSqlTable, Get_Branch_Filter and Branch_Dv. The manufacturer and brand summaries
' set drill-down settings that name StkProdSum, and Report_StkProdSum adds any non-empty
' Drill_Down_Report_Query to its WHERE clause.
Imports ZendeNo.Common_Lib
Imports ZendeNo.ClsMain.Temp

Partial Public Class FrmReports
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows one row per combination of return VAT rate, calculation formula and Calc_PartOfRate,
    ''' giving the taxable value and tax for approved returns in the picked period.
    ''' </summary>
    Private Sub Report_SretTaxSum()
        Dim dv As DataView = New DataView
        Try
            Sql = "select "
            Sql += " sum(Dtl.SalRet_Basic_Amt)"
            ' Taxable value starts from the basic amount and subtracts each part the formula
            ' marks. For example, basic 1000, item discount 50, cash discount 20 and VAT 95, with
            ' both markers present and Calc_PartOfRate nonzero, gives 1000 - 50 - 20 - 95 = 835.
            Sql += "+ case when charindex('<<2>>',Calc_formula) <> 0 then -sum(Dtl.SalRet_Item_Disc_Amt) else 0 end"
            Sql += "+ case when charindex('<<3>>',Calc_formula) <> 0 then -sum(Dtl.SalRet_Cash_Disc1_Amt) else 0 end"
            Sql += "+ case when Calc_PartOfRate <> 0 then -sum(Dtl.SalRet_Vat_Amt) else 0 end Amount"
            Sql += ", SalRet_Vat_Perc"
            Sql += ", sum((Dtl.SalRet_Vat_Amt)) tax"
            Sql += " From Tran_SalesRet_Dtl Dtl with (nolock)"
            Sql += " inner join Tran_SalesRet_Head Head with (nolock) on Head.SalRet_No = Dtl.SalRet_No"
            ' This is a left join, so a return whose formula id has no config row is still
            ' reported. Calc_formula and Calc_PartOfRate are then null, every CASE falls to its
            ' ELSE 0, and Amount is the plain basic amount.
            Sql += " left outer join Mast_calc_config with (nolock) on calc_formula_no = SalRet_formula_id and Calc_No = 4"

            ' Equal dates use '=' and different dates use an inclusive BETWEEN. The invariant
            ' yyyyMMdd text keeps the date literal independent of the user's locale.
            If DtpFromDt.Value.Date <> DtpToDt.Value.Date Then
                Sql += " where SalRet_Date between '" & DtpFromDt.Value.Date.ToString("yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture) & "' and '" & DtpToDt.Value.Date.ToString("yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture) & "'"
            Else
                Sql += " where SalRet_Date = '" & DtpFromDt.Value.Date.ToString("yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture) & "'"
            End If

            ' Zero or a negative book type adds no book filter, so all book types are included.
            If Drill_Down_Report_Book_Type > 0 Then
                Sql += " and SalRet_Book_Type = " & Drill_Down_Report_Book_Type
            End If
            Sql += " and SalRet_Status = 1"
            ' Calc_formula and Calc_PartOfRate must be grouped because the CASE expressions read
            ' them outside an aggregate. One rate used under two formulas therefore yields two
            ' rows for that rate.
            Sql += " group by"
            Sql += " SalRet_Vat_Perc"
            Sql += ", Calc_formula"
            Sql += ", Calc_PartOfRate"

            ' The previous run's table of the same name is dropped before the fill, and the view
            ' below is built over the freshly filled table.
            con.Remove_DataTable("SalesRet_TaxSum_Report")
            con.Fill_DataSet(Sql, "SalesRet_TaxSum_Report")

            ' Sorted by VAT percentage, so rates are listed in ascending order.
            dv = New DataView(Con_DataSet.Tables("SalesRet_TaxSum_Report"), "", "SalRet_Vat_Perc", DataViewRowState.CurrentRows)

            ' The old report control is disposed only when no drill-down query is set. During a
            ' drill-down the earlier report stays in Pan_Rep beneath the new one, which is brought
            ' to the front below.
            If Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then MyRep.Dispose()
            MyRep = New ZendeNo.Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            ' The literal book type is swapped for the @Book@ placeholder and paired with the
            ' column name and value on the next two lines. When no book clause was added, the
            ' search text is absent and the query is stored unchanged.
            MyRep.Report_Query = Replace(Sql, "SalRet_Book_Type = " & Drill_Down_Report_Book_Type, "SalRet_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "SalRet_Book_Type"
            MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            MyRep.Report_View = dv
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Sales Return Tax Summary Report"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            ' The export name is InstComp_Tin, then the start date as two-digit month and
            ' four-digit year, then the fixed suffix A3.
            MyRep.Report_Export_FileName = InstComp_Tin & Format(DtpFromDt.Value, "MMyyyy") & "A3"

            ' Taxable value and tax are totalled, and the rate column is not, since a sum of
            ' percentages has no meaning.
            MyRep.Add("Amount", "Taxable Value", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("SalRet_Vat_Perc", "Tax Rate", 80, False, "#0.00", , "R")
            MyRep.Add("tax", "Tax Amount", 80, False, "#0.00", "Sum", "R")
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()

            ' The handler is attached to each newly created report control, because MyRep is
            ' replaced on every run.
            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_SretTaxSum", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Same calculation as the tax summary, but also grouped by return number, reference number and
    ''' date, so each return gets one row per rate and formula.
    ''' </summary>
    Private Sub Report_SretTaxDtl()
        Dim dv As DataView = New DataView
        Try
            Sql = "select "
            Sql += " Dtl.SalRet_No"
            Sql += ", Head.SalRet_Ref_No"
            Sql += ", Head.SalRet_Date"
            Sql += ", sum(Dtl.SalRet_Basic_Amt)"
            Sql += "+ case when charindex('<<2>>',Calc_formula) <> 0 then -sum(Dtl.SalRet_Item_Disc_Amt) else 0 end"
            Sql += "+ case when charindex('<<3>>',Calc_formula) <> 0 then -sum(Dtl.SalRet_Cash_Disc1_Amt) else 0 end"
            Sql += "+ case when Calc_PartOfRate <> 0 then -sum(Dtl.SalRet_Vat_Amt) else 0 end Amount"
            Sql += ", SalRet_Vat_Perc"
            Sql += ", sum((Dtl.SalRet_Vat_Amt)) tax"
            Sql += " From Tran_SalesRet_Dtl Dtl with (nolock)"
            Sql += " inner join Tran_SalesRet_Head Head with (nolock) on Head.SalRet_No = Dtl.SalRet_No"
            Sql += " left outer join Mast_calc_config with (nolock) on calc_formula_no = SalRet_formula_id and Calc_No = 4"

            If DtpFromDt.Value.Date <> DtpToDt.Value.Date Then
                Sql += " where SalRet_Date between '" & DtpFromDt.Value.Date.ToString("yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture) & "' and '" & DtpToDt.Value.Date.ToString("yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture) & "'"
            Else
                Sql += " where SalRet_Date = '" & DtpFromDt.Value.Date.ToString("yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture) & "'"
            End If

            If Drill_Down_Report_Book_Type > 0 Then
                Sql += " and SalRet_Book_Type = " & Drill_Down_Report_Book_Type
            End If
            Sql += " and SalRet_Status = 1"
            Sql += " group by Dtl.SalRet_No"
            Sql += ", Head.SalRet_Ref_No"
            Sql += ", Head.SalRet_Date"
            Sql += ", SalRet_Vat_Perc"
            Sql += ", Calc_formula"
            Sql += ", Calc_PartOfRate"

            con.Remove_DataTable("SalesRet_TaxDtl_Report")
            con.Fill_DataSet(Sql, "SalesRet_TaxDtl_Report")

            ' Sorted by the internal return number, which is added below with width 0.
            dv = New DataView(Con_DataSet.Tables("SalesRet_TaxDtl_Report"), "", "SalRet_No", DataViewRowState.CurrentRows)

            If Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then MyRep.Dispose()
            MyRep = New ZendeNo.Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill

            MyRep.Report_Query = Replace(Sql, "SalRet_Book_Type = " & Drill_Down_Report_Book_Type, "SalRet_Book_Type = @Book@")
            MyRep.Report_Book_Type_Column = "SalRet_Book_Type"
            MyRep.Report_Book_Type = Drill_Down_Report_Book_Type
            MyRep.Report_View = dv
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Sales Return Tax Detail Report"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            MyRep.Report_Export_FileName = InstComp_Tin & Format(DtpFromDt.Value, "MMyyyy") & "A3"


            ' Return number is added first at width 0; the visible columns begin with the return
            ' date.
            MyRep.Add("SalRet_No", "SalRet No", 0, True)
            MyRep.Add("SalRet_Date", "Ret Date", 80, False, "dd/MM/yyyy")
            MyRep.Add("SalRet_Ref_No", "Ret No", 60)
            MyRep.Add("Amount", "Taxable Value", 100, False, "#0.00", "Sum", "R")
            MyRep.Add("SalRet_Vat_Perc", "Tax Rate", 80, False, "#0.00", , "R")
            MyRep.Add("tax", "Tax Amount", 80, False, "#0.00", "Sum", "R")
            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()

            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_SretTaxDtl", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Sums closing stock per item from TmpSqlTable. With a branch filter it shows quantity and
    ''' amount. Without one it shows the total quantity plus one quantity column per branch in
    ''' Branch_Dv.
    ''' </summary>
    Private Sub Report_StkProdSum()
        Dim dv As DataView = New DataView

        Dim Where_Cond As String = ""
        Dim Default_Filter As String = ""
        Try
            ' Default_Filter is fetched but the query text is built from Filter and
            ' Drill_Down_Report_Query only.
            Default_Filter = Get_Default_Filter()
            Dim Filter As String = Get_Branch_Filter()

            Sql = "Select "
            Sql += " Item_Code"
            Sql += ", Item_Id"
            Sql += ", Item_Name"
            If Filter <> "" Then
                Sql += ", sum(clo_qty) clo_qty"
                Sql += ", sum(clo_amt) clo_amt"
            Else
                Sql += ", sum(clo_qty) clo_qty"
                For j As Integer = 0 To Branch_Dv.Count - 1
                    Sql += ", sum(case when Outlet_Code = " & Val(Branch_Dv(j).Item("Branch_Code") & "") & " then clo_qty else 0 end) as " & Quote_Column_Alias((Branch_Dv(j).Item("Branch_Id") & "").ToString.Replace(" ", "_"))
                Next
            End If
            Sql += " from " & TmpSqlTable
            ' Where_Cond switches from " where " to " and " after the first condition, so either
            ' condition, both, or neither can be added.
            Where_Cond = " where "
            If Filter <> String.Empty Then
                Sql += Where_Cond & Filter
                Where_Cond = " and "
            End If
            ' A drill-down row from the manufacturer or brand report arrives here as a condition
            ' such as Mfr_Code = 'X', narrowing the items to that group.
            If Drill_Down_Report_Query <> String.Empty Then
                Sql += Where_Cond & Drill_Down_Report_Query
                Where_Cond = " and "
            End If
            Sql += " Group by"
            Sql += " Item_Code"
            Sql += ", Item_Id"
            Sql += ", Item_Name"

            con.Remove_DataTable("CurStk_ProdSum_Report")
            con.Fill_DataSet(Sql, "CurStk_ProdSum_Report")

            dv = New DataView(Con_DataSet.Tables("CurStk_ProdSum_Report"), "", "Item_Name", DataViewRowState.CurrentRows)

            If Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then MyRep.Dispose()
            MyRep = New ZendeNo.Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            MyRep.Report_View = dv
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Product Stock Summary"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)

            MyRep.Add("Item_Code", "ItemCode", 0, True)
            MyRep.Add("Item_Id", "Item Id", 80)
            ' Name, Id and Code are the grouping keys, so an item whose name differs between rows
            ' of the source table appears more than once.
            MyRep.Add("Item_Name", "Item Name", 400, , , , , True)
            If Filter <> "" Then
                MyRep.Add("clo_qty", "Qty", 200, , , "Sum", "R")
                MyRep.Add("clo_amt", "Amount", 200, , "#0.00", "Sum", "R")
            Else
                MyRep.Add("clo_qty", "Qty", 200, , , "Sum", "R")
                For j As Integer = 0 To Branch_Dv.Count - 1
                    ' The column name repeats the underscore replacement used for the SQL alias so
                    ' the grid binds to the aliased result column. The raw Branch_Id is used as
                    ' the header.
                    MyRep.Add((Branch_Dv(j).Item("Branch_Id") & "").ToString.Replace(" ", "_"), Branch_Dv(j).Item("Branch_Id") & "", 100, , , "Sum", "R", , True)
                Next
            End If

            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()

            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ' The label passed to ShowErrorMsg is the dataset table name, not the method name.
            ShowErrorMsg(Me.Name, "CurStk_ProdSum_Report", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same layout as the product summary, grouped by manufacturer. It adds only the branch filter
    ''' to the WHERE clause.
    ''' </summary>
    Private Sub Report_StkMfrSum()
        Dim dv As DataView = New DataView

        Dim Where_Cond As String = ""
        Dim Default_Filter As String = ""
        Try
            Default_Filter = Get_Default_Filter()
            Dim Filter As String = Get_Branch_Filter()

            Sql = "Select "
            Sql += " Mfr_Code"
            Sql += ", Mfr_Id"
            Sql += ", Mfr_Name"
            If Filter <> "" Then
                Sql += ", sum(clo_qty) clo_qty"
                Sql += ", sum(clo_amt) clo_amt"
            Else
                Sql += ", sum(clo_qty) clo_qty"
                For j As Integer = 0 To Branch_Dv.Count - 1
                    Sql += ", sum(case when Outlet_Code = " & Val(Branch_Dv(j).Item("Branch_Code") & "") & " then clo_qty else 0 end) as " & Quote_Column_Alias((Branch_Dv(j).Item("Branch_Id") & "").ToString.Replace(" ", "_"))
                Next
            End If
            Sql += " from " & TmpSqlTable
            Where_Cond = " where "
            If Filter <> String.Empty Then
                Sql += Where_Cond & Filter
                Where_Cond = " and "
            End If
            Sql += " Group by"
            Sql += " Mfr_Code"
            Sql += ", Mfr_Id"
            Sql += ", Mfr_Name"

            con.Remove_DataTable("CurStk_MfrSum_Report")
            con.Fill_DataSet(Sql, "CurStk_MfrSum_Report")

            dv = New DataView(Con_DataSet.Tables("CurStk_MfrSum_Report"), "", "Mfr_Name", DataViewRowState.CurrentRows)

            If Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then MyRep.Dispose()
            MyRep = New ZendeNo.Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            MyRep.Report_View = dv
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Mfr Stock Summary"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            ' A drill-down fills {0} with the row's Mfr_Code value and opens the StkProdSum
            ' report. The quotes make the code compare as text.
            MyRep.Report_Drill_Down_Query = "Mfr_Code = '{0}'"
            MyRep.Report_Drill_Down_Param = "Mfr_Code"
            MyRep.Report_Drill_Down_Report_Type = "StkProdSum"

            MyRep.Add("Mfr_Code", "MfrCode", 0, True)
            MyRep.Add("Mfr_Id", "Mfr Id", 80)
            MyRep.Add("Mfr_Name", "Mfr Name", 400, , , , , True)
            If Filter <> "" Then
                MyRep.Add("clo_qty", "Qty", 200, , , "Sum", "R")
                MyRep.Add("clo_amt", "Amount", 200, , "#0.00", "Sum", "R")
            Else
                MyRep.Add("clo_qty", "Qty", 200, , , "Sum", "R")
                For j As Integer = 0 To Branch_Dv.Count - 1
                    MyRep.Add((Branch_Dv(j).Item("Branch_Id") & "").ToString.Replace(" ", "_"), Branch_Dv(j).Item("Branch_Id") & "", 100, , , "Sum", "R", , True)
                Next
            End If

            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()

            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "CurStk_MfrSum_Report", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same layout as the manufacturer summary, grouped by brand, with a drill-down into the
    ''' product summary by Brand_Code.
    ''' </summary>
    Private Sub Report_StkBrandSum()
        Dim dv As DataView = New DataView

        Dim Where_Cond As String = ""
        Dim Default_Filter As String = ""
        Try
            Default_Filter = Get_Default_Filter()
            Dim Filter As String = Get_Branch_Filter()

            Sql = "Select "
            Sql += " Brand_Code"
            Sql += ", Brand_Id"
            Sql += ", Brand_Name"
            If Filter <> "" Then
                Sql += ", sum(clo_qty) clo_qty"
                Sql += ", sum(clo_amt) clo_amt"
            Else
                Sql += ", sum(clo_qty) clo_qty"
                For j As Integer = 0 To Branch_Dv.Count - 1
                    Sql += ", sum(case when Outlet_Code = " & Val(Branch_Dv(j).Item("Branch_Code") & "") & " then clo_qty else 0 end) as " & Quote_Column_Alias((Branch_Dv(j).Item("Branch_Id") & "").ToString.Replace(" ", "_"))
                Next
            End If
            Sql += " from " & TmpSqlTable
            Where_Cond = " where "
            If Filter <> String.Empty Then
                Sql += Where_Cond & Filter
                Where_Cond = " and "
            End If
            Sql += " Group by"
            Sql += " Brand_Code"
            Sql += ", Brand_Id"
            Sql += ", Brand_Name"

            con.Remove_DataTable("CurStk_BrandSum_Report")
            con.Fill_DataSet(Sql, "CurStk_BrandSum_Report")

            dv = New DataView(Con_DataSet.Tables("CurStk_BrandSum_Report"), "", "Brand_Name", DataViewRowState.CurrentRows)

            If Drill_Down_Report_Query = String.Empty And Not MyRep Is Nothing Then MyRep.Dispose()
            MyRep = New ZendeNo.Bp_Report
            MyRep.Parent = Pan_Rep
            MyRep.Dock = DockStyle.Fill
            MyRep.Report_View = dv
            MyRep.Report_Show_AlternateColor = False
            MyRep.Report_Title = "Brand Stock Summary"
            MyRep.Report_Period = Get_Report_Period(DtpFromDt.Value, DtpToDt.Value)
            ' The {0} placeholder takes the Brand_Code of the chosen row. The resulting condition
            ' is what Report_StkProdSum appends through Drill_Down_Report_Query.
            MyRep.Report_Drill_Down_Query = "Brand_Code = '{0}'"
            MyRep.Report_Drill_Down_Param = "Brand_Code"
            MyRep.Report_Drill_Down_Report_Type = "StkProdSum"

            MyRep.Add("Brand_Code", "BrandCode", 0, True)
            MyRep.Add("Brand_Id", "Brand Id", 80)
            MyRep.Add("Brand_Name", "Brand Name", 400, , , , , True)
            If Filter <> "" Then
                MyRep.Add("clo_qty", "Qty", 200, , , "Sum", "R")
                MyRep.Add("clo_amt", "Amount", 200, , "#0.00", "Sum", "R")
            Else
                MyRep.Add("clo_qty", "Qty", 200, , , "Sum", "R")
                For j As Integer = 0 To Branch_Dv.Count - 1
                    MyRep.Add((Branch_Dv(j).Item("Branch_Id") & "").ToString.Replace(" ", "_"), Branch_Dv(j).Item("Branch_Id") & "", 100, , , "Sum", "R", , True)
                Next
            End If

            MyRep.Execute()
            MyRep.BringToFront()
            MyRep.Focus()

            AddHandler MyRep.Drill_Down, AddressOf Drill_Down_Report
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "CurStk_BrandSum_Report", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Wraps a column alias in SQL Server brackets and doubles any closing bracket, so "A]B"
    ''' becomes [A]]B]. A branch id with spaces or symbols then stays a single alias.
    ''' </summary>
    Private Function Quote_Column_Alias(ByVal Name_Text As String) As String
        Return "[" & Name_Text.Replace("]", "]]") & "]"
    End Function


End Class
