' Hosts a sales report screen in which each chosen report is docked into Pan_Rep, and picking a
' row can open a further report on top of it. Show_Report turns a report-type string into a
' query-builder call and a column-setup lambda, and passes both to Show_Rows. Drill_Down_Report
' wraps each drill-down call. It sets the shared Drill_Down_Report_Query and book type that the
' query builders read, then resets them afterwards. Escape goes through ExitScreen, which closes
' one report per press and hands MyRep and focus to the report that remains. Only when no report
' is left does a further Escape drop the server temp table, release the cached tables of the
' current Report_Type and close the form.
Imports System.Data.SqlClient
Imports Bp_Panel
Imports ZendeNo

Partial Public Class FrmRep_Sales
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The container that holds every open report. DesignForm hands it to Build_Report_Screen, and
    ''' ExitScreen looks through its Controls to find the report to close and the one to return to.
    ''' </summary>
    Friend WithEvents Pan_Rep As Bp_Panel.Bp_Panel
    ''' <summary>
    ''' Created in DesignForm, so it is Nothing until Load has run DesignForm. It carries the
    ''' product filters added by Designform_Filter and the matrix filter label, and
    ''' Get_Default_Filter reads the filter text from it.
    ''' </summary>
    Dim Panel_Filter As Bp_Panel.Bp_Panel
    ''' <summary>
    ''' Docked at the bottom of Panel_Filter. For matrix reports it shows the drill-down path as
    ''' readable text, and ExitScreen hides it whenever that text becomes empty.
    ''' </summary>
    Dim TxtMatrixFilter As Label
    ''' <summary>
    ''' An empty value means there is no server table to drop when the screen closes.
    ''' </summary>
    Private TmpSqlTable As String
    ''' <summary>
    ''' This holds the accumulated drill-down filter. Every open report's Tag holds the piece it
    ''' added, so the filter can be removed again when that report closes.
    ''' </summary>
    Private Drill_Down_Report_Query As String
    ''' <summary>
    ''' Display counterpart of Drill_Down_Report_Query, used to build TxtMatrixFilter's text.
    ''' ExitScreen removes a closing report's display fragment from it, so it has to keep holding
    ''' exactly the fragments stored in the open reports' Tags.
    ''' </summary>
    Private Drill_Down_Report_NameDiplay As String
    ''' <summary>
    ''' The report currently in use. ExitScreen points it at the remaining report after a close. The
    ''' SoDetail/SoPendingDtl cases and Report_Group_MatSum write drill-down settings into it right
    ''' after Show_Rows, so they rely on it referring to the report just shown.
    ''' </summary>
    Dim MyRep As ZendeNo.Bp_Report
    ''' <summary>
    ''' Backing field of Report_Type. It decides which cached tables ExitScreen releases and whether
    ''' ExitScreen maintains the matrix filter label. If the caller never sets Report_Type, it stays
    ''' at Bill_Wise, the enum member with value 0.
    ''' </summary>
    Dim Prop_Tran_Type As Report_Sales


    ''' <summary>
    ''' One Escape step, with three possible outcomes. If a report is open, the first one found is
    ''' closed and the next is focused. If that was the last report, the filter panel comes back. If
    ''' no report was open, server and cache cleanup run and the form closes.
    ''' </summary>
    Private Sub ExitScreen()
        ' Only the first Bp_Report found in Pan_Rep.Controls is closed, and Exit Sub ends the
        ' method afterwards, so each Escape closes at most one report. The screen itself closes
        ' only when no report is left.
        For Each MyReport As Control In Pan_Rep.Controls

            ' Non-report controls in Pan_Rep are skipped, so only Bp_Report instances count when
            ' deciding whether anything is still open.
            If TypeOf (MyReport) Is Bp_Report Then
                ' Other report types never touch the drill-down texts or the label here; their
                ' reports are simply disposed.
                If Prop_Tran_Type = Report_Sales.Matrix_Sales Then
                    ' The Tag holds this report's query fragment and, optionally, its display
                    ' fragment, joined by rowSplitter. Removing both takes this level's filter out
                    ' of the text built up for drill-down.
                    Dim Values() As String = Split(MyReport.Tag, rowSplitter)

                    ' Replace removes every occurrence of the fragment, not just one. When the Tag
                    ' is Nothing or empty, Split returns a single empty string, and Replace with
                    ' an empty search text returns the query unchanged, so a report without a Tag
                    ' leaves the filter as it was.
                    Drill_Down_Report_Query = Replace(Drill_Down_Report_Query, Values(0), "")
                    ' Values.Length can be 1 when the Tag has no display part. In that case only
                    ' the query text changes.
                    If Values.Length > 1 Then
                        ' Values(1) is the display fragment, which is stripped from the display
                        ' text in the same way as the query fragment above.
                        Drill_Down_Report_NameDiplay = Replace(Drill_Down_Report_NameDiplay, Values(1), "")
                    End If

                    ' Each filter goes on its own line, with its value indented and quotes
                    ' removed. For example, Brand='A' and Size='M' becomes "Brand", "    A",
                    ' "Size", "    M". The label is hidden when no filter is left.
                    TxtMatrixFilter.Text = Replace(Replace(Replace(Drill_Down_Report_NameDiplay, " and ", vbLf), "=", vbLf & "    "), "'", "")
                    ' An empty label is hidden so it takes no space under the filters once the
                    ' user is back at the top-level report.
                    If TxtMatrixFilter.Text = "" Then
                        TxtMatrixFilter.Visible = False
                    Else
                        TxtMatrixFilter.Visible = True
                    End If
                End If

                ' The loop exits right after this disposal, so the Controls collection is not
                ' enumerated again after it changes. The search below starts a fresh loop over the
                ' remaining controls.
                MyReport.Visible = False
                ' Disposing a WinForms control also removes it from its parent's Controls
                ' collection. That is why the search that follows sees only the reports still
                ' open.
                MyReport.Dispose()

                ' If another report remains, it becomes MyRep and its grid takes focus. The filter
                ' panel stays hidden while any report is open.
                For Each MyContrl As Control In Pan_Rep.Controls
                    ' The first report found becomes current. If several remain, it is the one
                    ' earliest in Pan_Rep.Controls.
                    If TypeOf (MyContrl) Is Bp_Report Then
                        ' Resetting MyRep here keeps later drill-down settings from being written
                        ' to a disposed report.
                        MyRep = MyContrl
                        ' Moving focus to the grid lets the next Escape or row selection go to the
                        ' report now on screen.
                        CType(MyContrl, Bp_Report).Dgv_Body.Focus()
                        Exit Sub
                    End If
                Next

                ' This runs only after the last report is gone. It brings back the filter panel
                ' but leaves the screen open, so a second Escape is needed to leave.
                Panel_Filter.Visible = True

                ' Leaving here means the cleanup and Close below run only on a call where the
                ' first loop found no report at all.
                Exit Sub
            End If

        Next

        ' The existence check lets the drop run even if the table is already gone. An empty name
        ' means no server table was created.
        If TmpSqlTable <> String.Empty Then
            ' The table name goes into the SQL text twice: with a dbo. prefix inside OBJECT_ID,
            ' and as the drop target. Type 'U' limits the match to user tables in sysobjects.
            Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & TmpSqlTable & "') and [Type] = 'U') Drop table " & TmpSqlTable
            ' Runs on Con, the same connection object whose cached tables are released next.
            Con.Execute(Sql)
        End If

        ' Only the cached tables of the current report type are released. The names must match the
        ' ones used when those tables were loaded.
        If Prop_Tran_Type = Report_Sales.Bill_Wise Then
            ' Each Bill_Wise report's cached table is named, whether or not the user opened that
            ' report in this session. All calls pass the same False second argument.
            Con.Remove_DataTable("Sales_MonSum_Report", False)
            Con.Remove_DataTable("Sales_DailySum_Report", False)
            Con.Remove_DataTable("Sales_CtrUserSum_Report", False)
            Con.Remove_DataTable("Sales_Dtl_Report", False)
            Con.Remove_DataTable("Sales_ChequeDtl_Report", False)
            Con.Remove_DataTable("Sales_CreditDtl_Report", False)
            Con.Remove_DataTable("Sales_CreditCardDtl_Report", False)
            Con.Remove_DataTable("Sales_CouponDtl_Report", False)
            Con.Remove_DataTable("Sales_DueDtl_Report", False)
            Con.Remove_DataTable("Sales_CrditNoteDtl_Report", False)
            Con.Remove_DataTable("Sales_TimeMonSum_Report", False)
            Con.Remove_DataTable("Sales_TimeDailySum_Report", False)
            Con.Remove_DataTable("Sales_Profit_MonSum_Report", False)
            Con.Remove_DataTable("Sales_Profit_DailySum_Report", False)
            Con.Remove_DataTable("Sales_Profit_Dtl_Report", False)
            Con.Remove_DataTable("Sales_SalesManSum_Report", False)
            Con.Remove_DataTable("Sales_SalesManMonSum_Report", False)
            Con.Remove_DataTable("Sales_SalesManDailySum_Report", False)
            Con.Remove_DataTable("Sales_SalesManDtl_Report", False)
            Con.Remove_DataTable("Sales_CustNew_Report", False)
            Con.Remove_DataTable("Sales_CustMis_Report", False)
            Con.Remove_DataTable("Sales_CustSum_Report", False)
            Con.Remove_DataTable("Sales_CustBillWise_Report", False)
            Con.Remove_DataTable("Sales_CustLoyRedem_Report", False)

        ElseIf Prop_Tran_Type = Report_Sales.Item_Wise Then

            ' Item-wise product and group-level summaries (product, floor, manufacturer, brand,
            ' major, minor, inter).
            Con.Remove_DataTable("Sales_ProdSum_Report", False)
            Con.Remove_DataTable("Sales_FloorSum_Report", False)
            Con.Remove_DataTable("Sales_MfrSum_Report", False)
            Con.Remove_DataTable("Sales_BrandSum_Report", False)
            Con.Remove_DataTable("Sales_MajorSum_Report", False)
            Con.Remove_DataTable("Sales_MinorSum_Report", False)
            Con.Remove_DataTable("Sales_InterSum_Report", False)

            ' Group-summary variants of the same hierarchy, matching the *GrpSum cases in
            ' Show_Report.
            Con.Remove_DataTable("Sales_MfrGrpSum_Report", False)
            Con.Remove_DataTable("Sales_BrandGrpSum_Report", False)
            Con.Remove_DataTable("Sales_MajorGrpSum_Report", False)
            Con.Remove_DataTable("Sales_MinorGrpSum_Report", False)
            Con.Remove_DataTable("Sales_InterGrpSum_Report", False)

            ' Salesman item summaries: monthly, daily and overall.
            Con.Remove_DataTable("Sales_SalesManItemMonSum_Report", False)
            Con.Remove_DataTable("Sales_SalesManItemDailySum_Report", False)
            Con.Remove_DataTable("Sales_SalesManItemSum_Report", False)

            ' Distributor summaries by distributor and by distributor and product.
            Con.Remove_DataTable("Sales_DistSum_Report", False)
            Con.Remove_DataTable("Sales_DistProdSum_Report", False)


            ' Distributor invoice summaries, overall and by product.
            Con.Remove_DataTable("Sales_DistInvSum_Report", False)
            Con.Remove_DataTable("Sales_DistInvProdSum_Report", False)

            ' Product detail and the tax summary and detail tables.
            Con.Remove_DataTable("Sales_ProdDtl_Report", False)
            Con.Remove_DataTable("Sales_TaxSum_Report", False)
            Con.Remove_DataTable("Sales_TaxDtl_Report", False)

            ' Profit-by-product summary and detail tables.
            Con.Remove_DataTable("Sales_ProfitProdSum_Report", False)
            Con.Remove_DataTable("Sales_ProfitProdDtl_Report", False)

        ElseIf Prop_Tran_Type = Report_Sales.Matrix_Sales Then

            ' Matrix report caches, with the same hierarchy as item-wise but under Sales_Mat_
            ' names.
            Con.Remove_DataTable("Sales_Mat_ProdSum_Report", False)
            Con.Remove_DataTable("Sales_Mat_FloorSum_Report", False)

            Con.Remove_DataTable("Sales_Mat_MfrSum_Report", False)
            Con.Remove_DataTable("Sales_Mat_BrandSum_Report", False)
            Con.Remove_DataTable("Sales_Mat_MajorSum_Report", False)
            Con.Remove_DataTable("Sales_Mat_MinorSum_Report", False)
            Con.Remove_DataTable("Sales_Mat_InterSum_Report", False)

            ' Matrix summaries by product variant attribute: brand, style, size, colour, gender,
            ' material and design.
            Con.Remove_DataTable("Sales_Mat_VarBrandSum_Report", False)
            Con.Remove_DataTable("Sales_Mat_VarStyleSum_Report", False)
            Con.Remove_DataTable("Sales_Mat_VarSizeSum_Report", False)
            Con.Remove_DataTable("Sales_Mat_VarColourSum_Report", False)
            Con.Remove_DataTable("Sales_Mat_VarGenderSum_Report", False)
            Con.Remove_DataTable("Sales_Mat_VarMaterialSum_Report", False)
            Con.Remove_DataTable("Sales_Mat_VarDesignSum_Report", False)

            ' Matrix salesman summary.
            Con.Remove_DataTable("Sales_Mat_SalManSum_Report", False)

            ' Matrix distributor summary.
            Con.Remove_DataTable("Sales_Mat_DistSum_Report", False)


            ' Matrix product detail, the level the group matrix summaries drill into.
            Con.Remove_DataTable("Sales_Mat_ProdDtl_Report", False)
        ElseIf Prop_Tran_Type = Report_Sales.SRet_Bill_Wise Then
            ' Sales return bill-wise caches, including the credit note status table.
            Con.Remove_DataTable("SalesRet_MonSum_Report", False)
            Con.Remove_DataTable("SalesRet_DailySum_Report", False)
            Con.Remove_DataTable("SalesRet_Dtl_Report", False)
            Con.Remove_DataTable("SalesRet_CreditDtl_Report", False)
            Con.Remove_DataTable("SalesRet_CreditNoteDtl_Report", False)
            Con.Remove_DataTable("SalesRet_Creditnote_Status", False)

        ElseIf Prop_Tran_Type = Report_Sales.SRet_Item_Wise Then
            Con.Remove_DataTable("SalesRet_ProdSum_Report", False)
            Con.Remove_DataTable("SalesRet_ProdDtl_Report", False)
            Con.Remove_DataTable("SalesRet_TaxSum_Report", False)
            Con.Remove_DataTable("SalesRet_TaxDtl_Report", False)

        ElseIf Prop_Tran_Type = Report_Sales.Estimate_BillWise Then
            ' Estimate bill-wise caches: monthly, daily and detail.
            Con.Remove_DataTable("SalesEst_MonSum_Report", False)
            Con.Remove_DataTable("SalesEst_DailySum_Report", False)
            Con.Remove_DataTable("SalesEst_Dtl_Report", False)

        ElseIf Prop_Tran_Type = Report_Sales.Estimate_Itemwise Then
            Con.Remove_DataTable("SalesEst_ProdSum_Report", False)
            Con.Remove_DataTable("SalesEst_ProdDtl_Report", False)

        ElseIf Prop_Tran_Type = Report_Sales.Dn_BillWise Then
            ' Delivery note bill-wise caches: monthly, daily and detail.
            Con.Remove_DataTable("SalesDn_MonSum_Report", False)
            Con.Remove_DataTable("SalesDn_DailySum_Report", False)
            Con.Remove_DataTable("SalesDn_Dtl_Report", False)

        ElseIf Prop_Tran_Type = Report_Sales.Dn_ItemWise Then
            Con.Remove_DataTable("SalesEst_ProdSum_Report", False)
            Con.Remove_DataTable("SalesEst_ProdDtl_Report", False)
        ElseIf Prop_Tran_Type = Report_Sales.Audit Then
            ' Audit summaries and details for sales and for sales returns.
            Con.Remove_DataTable("Aud_Sales_Summary", False)
            Con.Remove_DataTable("Aud_Sales_Detail", False)
            Con.Remove_DataTable("Aud_SalRn_Summary", False)
            Con.Remove_DataTable("Aud_SalRn_Detail", False)

        ElseIf Prop_Tran_Type = Report_Sales.SO_Bill_Wise Then
            ' Sales order bill-wise caches.
            Con.Remove_DataTable("SalesSo_MonSum_Report", False)
            Con.Remove_DataTable("SalesSo_DailySum_Report", False)
            Con.Remove_DataTable("SalesSo_Dtl_Report", False)

        ElseIf Prop_Tran_Type = Report_Sales.So_Item_Wise Then
            ' Sales order item-wise caches.
            Con.Remove_DataTable("SalesSo_ProdSum_Report", False)
            Con.Remove_DataTable("SalesSo_ProdDtl_Report", False)

        ElseIf Prop_Tran_Type = Report_Sales.ScrapRet_Billwise Then
            ' Scrap return bill-wise caches, including credit note status.
            Con.Remove_DataTable("ScrapRet_MonSum_Report", False)
            Con.Remove_DataTable("ScrapRet_DailySum_Report", False)
            Con.Remove_DataTable("ScrapRet_Dtl_Report", False)
            Con.Remove_DataTable("ScrapRet_CreditDtl_Report", False)
            Con.Remove_DataTable("ScrapRet_CreditNoteDtl_Report", False)
            Con.Remove_DataTable("ScrapRet_CreditNotestatus_Report", False)
        ElseIf Prop_Tran_Type = Report_Sales.ScrapRet_ItemWise Then
            ' Scrap return item-wise caches, including tax summary and detail.
            Con.Remove_DataTable("ScrapRet_ProdSum_Report", False)
            Con.Remove_DataTable("SCrapRet_ProdDtl_Report", False)
            Con.Remove_DataTable("ScrapRet_TaxSum_Report", False)
            Con.Remove_DataTable("ScrapRet_TaxDtl_Report", False)

        ElseIf Prop_Tran_Type = Report_Sales.Session_Report Then
            ' Session daily and monthly caches.
            Con.Remove_DataTable("Sess_DailySum_Report", False)
            Con.Remove_DataTable("Sess_MonSum_Report", False)
        End If
        ' This clears the status hint set on load, so it does not outlive the screen.
        Show_Message_Status("")

        ' Close comes before Dispose. Escape cleanup has already finished, so nothing above needs
        ' the form after this point.
        Me.Close()
        Me.Dispose()

    End Sub

    ''' <summary>
    ''' Only Escape is handled here. Every other key passes through untouched, so keys used inside
    ''' the reports are unaffected.
    ''' </summary>
    Private Sub FrmRep_Sales_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Handled and SuppressKeyPress stop Escape from being processed further after this
        ' handler. Each press goes back one level.
        If e.KeyCode = Keys.Escape Then e.Handled = True : e.SuppressKeyPress = True : ExitScreen() : Exit Sub
    End Sub

    ''' <summary>
    ''' The order matters. Designform_Filter adds filters to Panel_Filter, which stays Nothing until
    ''' DesignForm creates it, and Fill_Report_Bar comes after both panels are built.
    ''' </summary>
    Private Sub FrmRep_Sales_Load(sender As Object, e As EventArgs) Handles Me.Load
        SetThemes(Me)

        DesignForm()
        Designform_Filter()
        Fill_Report_Bar()

        ' This hint is cleared again in ExitScreen.
        Show_Message_Status("Press Ctrl to toggle filter in reports")
    End Sub

#Region "Properties set by the caller"
    ''' <summary>
    ''' FrmMain sets these on a new instance before it shows the form (Call_Menu).
    ''' </summary>
    Public Property Report_Type As Report_Sales
        Get
            Return Prop_Tran_Type
        End Get
        Set(ByVal value As Report_Sales)
            ' The setter only stores the value and rebuilds nothing. ExitScreen reads it when
            ' cleaning up, so the cleanup matches whatever value is current at that moment.
            Prop_Tran_Type = value
        End Set
    End Property
#End Region
    ''' <summary>
    ''' The sales reports FrmMain opens this form for (Report_Type); bill-wise (3002) sets none.
    ''' </summary>
    Public Enum Report_Sales
        ''' <summary>
        ''' Members take implicit values 0 to 14 in declaration order. Bill_Wise, at 0, is therefore
        ''' also the value of an unset Prop_Tran_Type.
        ''' </summary>
        Bill_Wise
        Item_Wise
        SRet_Bill_Wise
        SRet_Item_Wise
        Estimate_BillWise
        Estimate_Itemwise
        Dn_BillWise
        Dn_ItemWise
        SO_Bill_Wise
        So_Item_Wise
        ''' <summary>
        ''' The only type for which ExitScreen maintains the drill-down filter text and
        ''' TxtMatrixFilter.
        ''' </summary>
        Matrix_Sales
        ''' <summary>
        ''' Its cached tables are the Aud_ ones, which do not follow the Sales_*_Report naming.
        ''' </summary>
        Audit
        ScrapRet_Billwise
        ScrapRet_ItemWise
        Session_Report
    End Enum
#Region "Design"
    ''' <summary>
    ''' The screen's panels: the dates on top, the product filters on the left, the matrix filter text
    ''' under them, and Pan_Rep, where each report is docked, filling the rest.
    ''' </summary>
    Private Sub DesignForm()
        Try
            ' AutoScroll lets the six product filters plus the 120-pixel label scroll within the
            ' fixed 240-pixel width.
            Panel_Filter = New Bp_Panel.Bp_Panel With {.Dock = DockStyle.Left, .Width = 240, .AutoScroll = True}
            ' Starts hidden; it appears only once ExitScreen has computed non-empty matrix filter
            ' text.
            TxtMatrixFilter = New Label With {.Dock = DockStyle.Bottom, .Height = 120, .Visible = False}
            ' Escape goes back one report at a time (ExitScreen).
            Build_Report_Screen(Me, Pan_Rep, Tv_RepBar, DtpFromDt, DtpToDt, BtnShow, Panel_Filter, AddressOf Show_Report, False)
            ' Added after Build_Report_Screen has placed Panel_Filter, and docked to the bottom of
            ' it, below the filter controls.
            Panel_Filter.Controls.Add(TxtMatrixFilter)
        Catch ex As Exception
            ' The error is shown instead of rethrown, so Load still goes on to Designform_Filter
            ' and Fill_Report_Bar.
            ShowErrorMsg(Me.Name, "DesignForm", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' The product filters of the item-wise and matrix reports (Get_Default_Filter reads them).
    ''' </summary>
    Private Sub Designform_Filter()
        Try
            ' The six filter types are added in the order listed. Get_Default_Filter later reads
            ' their combined selection back from the same panel.
            Add_Report_Filters(Panel_Filter, Cls_Report_Filter.Report_Filter_Type.Product_Type, Cls_Report_Filter.Report_Filter_Type.Mfr,
                               Cls_Report_Filter.Report_Filter_Type.Brand, Cls_Report_Filter.Report_Filter_Type.Major,
                               Cls_Report_Filter.Report_Filter_Type.Minor, Cls_Report_Filter.Report_Filter_Type.Inter)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Designform_Filter", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Function Get_Default_Filter() As String
        ' The value reflects the panel's state at the time of the call. Show_Report reads it once
        ' per report into Filter, apart from the ProdSum case, which calls it again.
        Return Get_Report_Filter(Panel_Filter)
    End Function
#End Region

#Region "Drill down"
    ''' <summary>
    ''' Runs the report named by a drill-down type (Report_Drill_Down_Report_Type of the report rows).
    ''' </summary>
    Private Sub Show_Report(ByVal Rep_Type As String)
        Try
            ' "Generate" and "Add" yield two different forms of the order-type and tender names.
            ' The "Generate" text goes into the query builders.
            Dim Orders As String = Get_OrderType_Names("Generate", "Order"), Tenders As String = Get_Tender_Names("Generate", 0)
            ' The column lists are the comma-split "Add" forms. When a name list is empty, Split
            ' returns one empty string, so the array has one element, not none. These values are
            ' computed for every report type, including the ones that do not use them.
            Dim Order_Cols() As String = Split(Get_OrderType_Names("Add", "Order"), ","), Tend_Cols() As String = Split(Get_Tender_Names("Add", 0), ","), Filter As String = Get_Default_Filter()
            ' Both sides are upper-cased, so matching ignores case. A Rep_Type with no matching
            ' case does nothing, and a Nothing Rep_Type throws in ToUpper, which the Catch below
            ' reports.
            Select Case Rep_Type.ToUpper
                ' Each case passes Show_Rows the SQL from a builder, a title, and a lambda that
                ' sets up the columns of the new report R. TmpSqlTable goes to every builder as
                ' its first argument.
                Case "MonSum".ToUpper : Show_Rows(Get_Report_Sales_BillWise_MonSum_Query(TmpSqlTable, Orders, Tenders, Drill_Down_Report_Book_Type, Profit_Report_Query), "Sales Monthly Summary", Sub(R) Set_Report_Sales_BillWise_MonSum_Columns(R, "", Order_Cols, Tend_Cols))
                Case "DailySum".ToUpper : Show_Rows(Get_Report_Sales_BillWise_DailySum_Query(TmpSqlTable, Orders, Tenders, Drill_Down_Report_Book_Type, Profit_Report_Query, ""), "Sales Daily Summary", Sub(R) Set_Report_Sales_BillWise_DailySum_Columns(R, "", Order_Cols, Tend_Cols))
                Case "CtrUserSum".ToUpper : Show_Rows(Get_Report_Sales_BillWise_CtrUser_Query(TmpSqlTable, Orders, Tenders, Drill_Down_Report_Book_Type, Profit_Report_Query, ""), "Sales Counter & User Summary", Sub(R) Set_Report_Sales_BillWise_CtrUser_Columns(R, "", Order_Cols, Tend_Cols))
                Case "Detail".ToUpper : Show_Rows(Get_Report_Sales_BillWise_Detail_Query(TmpSqlTable, Orders, Tenders, Drill_Down_Report_Book_Type, Profit_Report_Query, "", "", ""), "Bill wise Sales", Sub(R) Set_Report_Sales_BillWise_Detail_Columns(R, "", Order_Cols, Tend_Cols))
                Case "Cheque".ToUpper : Show_Rows(Get_Report_Sales_BillWise_Chque_Query(TmpSqlTable, Drill_Down_Report_Book_Type), "Cheque Sales", Sub(R) Set_Report_Sales_BillWise_cheque_Columns(R, ""))
                Case "Credit".ToUpper : Show_Rows(Get_Report_Sales_BillWise_Credit_Query(TmpSqlTable, Drill_Down_Report_Book_Type), "Credit Party Sales", Sub(R) Set_Report_Sales_BillWise_Credit_Columns(R, ""))
                ' Unlike Credit, this one also passes Drill_Down_Report_Query, so a drill-down
                ' narrows it to the chosen row.
                Case "DateCredit".ToUpper : Show_Rows(Get_Report_Sales_CreditGrpSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, "", "", Profit_Report_Query), "DateWise Credit Sales", Sub(R) Set_Report_Sales_CreditGrpSum_Columns(R, ""))
                Case "CreditCard".ToUpper : Show_Rows(Get_Report_Sales_BillWise_Card_Query(TmpSqlTable, Drill_Down_Report_Book_Type), "Credit Card Sales", Sub(R) Set_Report_Sales_BillWise_Card_Columns(R, ""))
                Case "Coupon".ToUpper : Show_Rows(Get_Report_Sales_BillWise_Coupon_Query(TmpSqlTable, Drill_Down_Report_Book_Type), "Coupon Sales", Sub(R) Set_Report_Sales_BillWise_Coupon_Columns(R, ""))
                Case "Due".ToUpper : Show_Rows(Get_Report_Sales_BillWise_Due_Query(TmpSqlTable, Drill_Down_Report_Book_Type), "Due Bill Sales", Sub(R) Set_Report_Sales_BillWise_Due_Columns(R, ""))
                Case "CreditNote".ToUpper : Show_Rows(Get_Report_Sales_BillWise_CreditNote_Query(TmpSqlTable, Drill_Down_Report_Book_Type), "Credit Note Adjusted Sales", Sub(R) Set_Report_Sales_BillWise_CreditNote_Columns(R, ""))
                Case "Wallet".ToUpper : Show_Rows(Get_Report_Sales_BillWise_Wallet_Query(TmpSqlTable, Drill_Down_Report_Book_Type), "Wallet Sales", Sub(R) Set_Report_Sales_BillWise_Wallet_Columns(R, ""))
                ' The customer report procedure (Sp_Cust_BI) on the period: @Type 1 the new customers, 2 the ones not repeated.
                Case "CustNew".ToUpper : Show_Rows("Exec " & Get_Report_Sales_Newcust_Query(TmpSqlTable, Drill_Down_Report_Book_Type, "", "", "", "", "") & " @P0, @P1, 1", "New Customer", Sub(R) Set_Report_Sales_NewCust_Columns(R, ""), DtpFromDt.Value.Date, DtpToDt.Value.Date)
                Case "CustMis".ToUpper : Show_Rows("Exec " & Get_Report_Sales_Newcust_Query(TmpSqlTable, Drill_Down_Report_Book_Type, "", "", "", "", "") & " @P0, @P1, 2", "Non Repeated Customer", Sub(R) Set_Report_Sales_CustMi_Columns(R, ""), DtpFromDt.Value.Date, DtpToDt.Value.Date)
                ' Here the dates go straight to the builder instead of being passed as Show_Rows
                ' parameters.
                Case "CustSum".ToUpper : Show_Rows(Get_Report_Sales_BillWise_CustSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, DtpFromDt.Value.Date, DtpToDt.Value.Date), "Customer Sales Summary", Sub(R) Set_Report_Sales_BillWise_CustSum_Columns(R, ""))
                Case "CustBillWise".ToUpper : Show_Rows(Get_Report_Sales_BillWise_CustBillwise_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, DtpFromDt.Value.Date, DtpToDt.Value.Date), "Customer Bill wise Sales", Sub(R) Set_Report_Sales_BillWise_Custbillwise_Columns(R, ""))
                Case "CustLoyRedem".ToUpper : Show_Rows(Get_Report_Sales_BillWise_CustLoyRedem_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, DtpFromDt.Value.Date, DtpToDt.Value.Date), "Loyalty Redemption Report", Sub(R) Set_Report_Sales_BillWise_Custloyredem_Columns(R, ""))
                Case "SManSum".ToUpper : Show_Rows(Get_Report_Sales_BillWise_SalesmanSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Cfg_Commission_Slab), "Sales Man Summary", Sub(R) Set_Report_Sales_BillWise_SalesmanSum_Columns(R, ""))
                Case "SManMonSum".ToUpper : Show_Rows(Get_Report_Sales_BillWise_SalesManMonSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Cfg_Commission_Slab), "Sales Man Monthly Summary", Sub(R) Set_Report_Sales_BillWise_SalesManMonSum_Columns(R, ""))
                Case "SManDailySum".ToUpper : Show_Rows(Get_Report_Sales_BillWise_SalesManDailySum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Cfg_Commission_Slab), "Sales Man Daily Summary", Sub(R) Set_Report_Sales_BillWise_SalesManDailySum_Columns(R, ""))
                Case "SManDetail".ToUpper : Show_Rows(Get_Report_Sales_BillWise_SalesManDtl_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Cfg_Commission_Slab), "Sales Man Bill Wise Sales", Sub(R) Set_Report_Sales_BillWise_SalesManDtl_Columns(R, ""))
                Case "TimeMonSum".ToUpper
                    ' Time_Sql is built once and passed to both the query and the column setup, so
                    ' the columns match the time buckets the query returns.
                    Dim Time_Sql As String = Get_Report_Sales_BillWise_TimeMonSum_TimesqlQuery(TmpSqlTable, "", "")
                    Show_Rows(Get_Report_Sales_BillWise_TimeMonSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Cfg_Commission_Slab, Time_Sql), "Time wise Monthly Summary", Sub(R) Set_Report_Sales_BillWise_TimeMonSum_Columns(R, "", "", Time_Sql, "", ""))
                Case "ShippBillDtl".ToUpper : Show_Rows(Get_Report_Sales_BillWise_ShippingDtl_Query(TmpSqlTable, Drill_Down_Report_Book_Type, DtpFromDt.Value.Date, DtpToDt.Value.Date, ""), "Bill Wise Shipping Detail", Sub(R) Set_Report_Sales_BillWise_ShippingDtl_Columns(R, ""))
                Case "CollectUser".ToUpper : Show_Rows(Get_Report_Sales_BillWise_Collection_CtrUser_Query(TmpSqlTable, Orders, Tenders, Drill_Down_Report_Book_Type, Profit_Report_Query, Drill_Down_Report_Query), "Collection Counter Wise Summary", Sub(R) Set_Report_Sales_BillWise_Collection_CtrUser_Columns(R, "", Order_Cols, Tend_Cols))
                ' Join puts the split column arrays back together with commas. For example,
                ' {"A","B"} becomes "A,B", the same text that was split.
                Case "Collectbill".ToUpper : Show_Rows(Get_Report_Sales_Collection_BillWise_Detail_Query(TmpSqlTable, Orders, Tenders, Drill_Down_Report_Book_Type, Profit_Report_Query, Drill_Down_Report_Query, Join(Order_Cols, ","), Join(Tend_Cols, ",")), "Collection Bill Wise Detail", Sub(R) Set_Report_Sales_Collection_BillWise_Detail_Columns(R, "", Order_Cols, Tend_Cols))
                Case "CollectPend".ToUpper : Show_Rows(Get_Report_Sales_Collection_Pending_BillWise_Detail_Query(TmpSqlTable, Orders, Tenders, Drill_Down_Report_Book_Type, Profit_Report_Query, Drill_Down_Report_Query, Join(Order_Cols, ","), Join(Tend_Cols, ",")), "Pending Bill Wise Detail", Sub(R) Set_Report_Sales_Collection_Pending_BillWise_Detail_Columns(R, "", Order_Cols, Tend_Cols))
                ' These cases call dedicated Report_* methods instead of calling Show_Rows inline.
                Case "ProfitMonSum".ToUpper : Report_ProfitMonSum()
                Case "ProdSum".ToUpper : Show_Rows(Get_Report_Sales_ItemWise_ProdSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Get_Default_Filter(), "", Orders, Profit_Report_Query), "Sales Product Summary", Sub(R) Set_Report_Sales_ItemWise_ProdSum_Columns(R, "", Order_Cols))
                Case "TaxSum".ToUpper : Report_TaxSum()
                Case "TaxDtl".ToUpper : Report_TaxDtl()
                ' The item-wise (3005) summaries by group, salesman, distributor, customer, rack and profit.
                Case "MfrSum".ToUpper : Show_Rows(Get_Report_Sales_ItemWise_MfrSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Filter, ""), "Sales Mfr Summary", Sub(R) Set_Report_Sales_ItemWise_MfrSum_Columns(R, ""))
                Case "BrandSum".ToUpper : Show_Rows(Get_Report_Sales_ItemWise_BrandSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Filter, "", Profit_Report_Query), "Sales Brand Summary", Sub(R) Set_Report_Sales_ItemWise_BrandSum_Columns(R, "", Cfg_Brand_Breakup))
                Case "MajorSum".ToUpper : Show_Rows(Get_Report_Sales_ItemWise_MajorSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Filter, "", Orders, Profit_Report_Query), "Sales Major Summary", Sub(R) Set_Report_Sales_ItemWise_MajorSum_Columns(R, "", Order_Cols))
                Case "MinorSum".ToUpper : Show_Rows(Get_Report_Sales_ItemWise_MinorSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Filter, "", Orders, Profit_Report_Query), "Sales Minor Summary", Sub(R) Set_Report_Sales_ItemWise_MinorSum_Columns(R, "", Order_Cols))
                Case "InterSum".ToUpper : Show_Rows(Get_Report_Sales_ItemWise_InterSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Filter, "", Profit_Report_Query), "Sales Inter Summary", Sub(R) Set_Report_Sales_ItemWise_InterSum_Columns(R, ""))
                Case "FloorSum".ToUpper : Show_Rows(Get_Report_Sales_ItemWise_FloorSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Filter, "", Profit_Report_Query), "Sales Floor Summary", Sub(R) Set_Report_Sales_ItemWise_FloorSum_Columns(R, ""))
                Case "FloorMonSum".ToUpper : Show_Rows(Get_Report_Sales_ItemWise_FloorMonSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Filter, "", Profit_Report_Query), "Sales Floor Monthly Summary", Sub(R) Set_Report_Sales_ItemWise_FloorMonSum_Columns(R, ""))
                Case "MfrGrpSum".ToUpper : Show_Rows(Get_Report_Sales_ItemWise_MfrGrpSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Filter, "", Profit_Report_Query, Cfg_ShortName), "Sales Mfr Group Summary", Sub(R) Set_Report_Sales_ItemWise_MfrGrpSum_Columns(R, ""))
                Case "BrandGrpSum".ToUpper : Show_Rows(Get_Report_Sales_ItemWise_BrandGrpSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Filter, "", Profit_Report_Query, Cfg_ShortName), "Sales Brand Group Summary", Sub(R) Set_Report_Sales_ItemWise_BrandGrpSum_Columns(R, ""))
                Case "MajorGrpSum".ToUpper : Show_Rows(Get_Report_Sales_ItemWise_MajorGrpSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Filter, "", Profit_Report_Query, Cfg_ShortName), "Sales Major Group Summary", Sub(R) Set_Report_Sales_ItemWise_MajorGrpSum_Columns(R, ""))
                Case "MinorGrpSum".ToUpper : Show_Rows(Get_Report_Sales_ItemWise_MinorGrpSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Filter, "", Profit_Report_Query, Cfg_ShortName), "Sales Minor Group Summary", Sub(R) Set_Report_Sales_ItemWise_MinorGrpSum_Columns(R, ""))
                Case "InterGrpSum".ToUpper : Show_Rows(Get_Report_Sales_ItemWise_InterGrpSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Filter, "", Profit_Report_Query, Cfg_ShortName), "Sales Inter Group Summary", Sub(R) Set_Report_Sales_ItemWise_InterGrpSum_Columns(R, ""))
                ' The same seven Is_Var_* flags go to the query and to the column setup, so
                ' variant columns appear only when the query selects them.
                Case "ProdDetail".ToUpper : Show_Rows(Get_Report_Sales_ItemWise_ProdDtl_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Filter, "", Profit_Report_Query, Join(Order_Cols, ","), Is_Var_Brand, Is_Var_Style, Is_Var_Colour, Is_Var_Size, Is_Var_Design, Is_Var_Gender, Is_Var_Material), "Sales Product Detail", Sub(R) Set_Report_Sales_ItemWise_ProdDtl_Columns(R, "", Order_Cols, Is_Var_Brand, Is_Var_Style, Is_Var_Colour, Is_Var_Size, Is_Var_Design, Is_Var_Gender, Is_Var_Material))
                ' Passes the full DateTime values, time of day included, where the other dated
                ' cases use .Date.
                Case "SerializedProdDtl".ToUpper : Show_Rows(Get_Report_Sales_SerialDtl_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, DtpFromDt.Value, DtpToDt.Value), "Serialized Item Detail", Sub(R) Set_Report_Sales_SerialDtl_Columns(R, ""))
                Case "CustProSum".ToUpper : Show_Rows(Get_Report_Sales_Cust_ProdSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Filter, "", Profit_Report_Query), "Customer Wise Item Summary", Sub(R) Set_Report_Sales_Cust_ProdSum_Columns(R, ""))
                Case "CustProDtl".ToUpper : Show_Rows(Get_Report_Sales_Cust_ProdDtl_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Filter, "", Profit_Report_Query, "", Is_Var_Brand, Is_Var_Style, Is_Var_Colour, Is_Var_Size, Is_Var_Design, Is_Var_Gender, Is_Var_Material), "Customer Wise Item Detail", Sub(R) Set_Report_Sales_Cust_ProdDtl_Columns(R, "", Is_Var_Brand, Is_Var_Style, Is_Var_Colour, Is_Var_Size, Is_Var_Design, Is_Var_Gender, Is_Var_Material))
                Case "RackWise".ToUpper : Show_Rows(Get_Report_Sales_RackSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Filter, "", Orders, Profit_Report_Query), "Rack Wise Sales Summary", Sub(R) Set_Report_Sales_RackSum_Columns(R, "", Order_Cols))
                Case "ShelfWise".ToUpper : Show_Rows(Get_Report_Sales_ShelfSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Filter, "", Orders, Profit_Report_Query), "Shelf Wise Sales Summary", Sub(R) Set_Report_Sales_ShelfSum_Columns(R, "", Order_Cols))
                Case "SManItemSum".ToUpper : Show_Rows(Get_Report_Sales_ItemWise_SalesManSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Cfg_Commission_Slab), "Sales Man Summary", Sub(R) Set_Report_Sales_ItemWise_SalesManSum_Columns(R, ""))
                Case "SManItemMonSum".ToUpper : Show_Rows(Get_Report_Sales_ItemWise_SalesManItemMonSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Cfg_Commission_Slab), "Sales Man Monthly Summary", Sub(R) Set_Report_Sales_ItemWise_SalesManItemMonSum_Columns(R, ""))
                Case "SManItemDailySum".ToUpper : Show_Rows(Get_Report_Sales_ItemWise_SalesManItemDailySum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Cfg_Commission_Slab), "Sales Man Daily Summary", Sub(R) Set_Report_Sales_ItemWise_SalesManItemDailySum_Columns(R, ""))
                Case "SmanSummary".ToUpper : Show_Rows(Get_Report_Sales_BillWise_SalesManSumDtl_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Cfg_Commission_Slab), "SalesMan Wise Volume Summary", Sub(R) Set_Report_Sales_BillWise_SalesManSumDtl_Columns(R, ""))
                Case "SManItemBillSummary".ToUpper : Report_SalesManItem_Summary()
                Case "DistSum".ToUpper : Show_Rows(Get_Report_Sales_ItemWise_DistSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Filter, ""), "Sales Distributor Summary", Sub(R) Set_Report_Sales_ItemWise_DistSum_Columns(R, ""))
                Case "DistProdSum".ToUpper : Show_Rows(Get_Report_Sales_ItemWise_DistProdSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Filter, ""), "Sales Distributor Product Summary", Sub(R) Set_Report_Sales_ItemWise_DistProdSum_Columns(R, ""))
                Case "DistInvSum".ToUpper : Show_Rows(Get_Report_Sales_ItemWise_DistInvSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Filter, ""), "Sales Distributor Invoice Summary", Sub(R) Set_Report_Sales_ItemWise_DistInvSum_Columns(R, ""))
                Case "DistInvProdSum".ToUpper : Show_Rows(Get_Report_Sales_ItemWise_DistInvProdSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Filter, ""), "Sales Distributor Invoice Product Summary", Sub(R) Set_Report_Sales_ItemWise_DistInvProdSum_Columns(R, ""))
                Case "ProfitProdSum".ToUpper : Report_ProfitProdSum()
                Case "ProfitProdMajor".ToUpper : Report_ProfitMajSum()
                Case "ProfitProdMinor".ToUpper : Report_ProfitMinorSum()
                Case "ProfitProdInter".ToUpper : Report_ProfitInterSum()
                Case "OrdProdSum".ToUpper : Show_Rows(Get_Report_Sales_ItemWise_OrdProdSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Filter, "", Orders, Profit_Report_Query), "Order Type Product Summary", Sub(R) Set_Report_Sales_ItemWise_OrdProdSum_Columns(R, "", Order_Cols))
                Case "OrdMajSum".ToUpper : Show_Rows(Get_Report_Sales_ItemWise_OrdMajSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Filter, "", Orders, Profit_Report_Query), "Order Type Category Summary", Sub(R) Set_Report_Sales_ItemWise_OrdMajSum_Columns(R, "", Order_Cols))
                Case "OrdMajGrpSum".ToUpper : Show_Rows(Get_Report_Sales_ItemWise_OrdMajGrpSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Filter, "", Orders, Profit_Report_Query), "Order Type Category Group Summary", Sub(R) Set_Report_Sales_ItemWise_OrdMajGrpSum_Columns(R, "", Order_Cols))
                Case "TimeProdSummary".ToUpper : Report_TimeProdSum()
                Case "ScrapretProdSum".ToUpper : Show_Rows(Get_Report_ScrapRet_ItemWise_ProdSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Profit_Report_Query), "Scrap Return Product Summary", Sub(R) Set_Report_ScrapRet_ItemWise_ProdSum_Columns(R, ""))
                Case "SretProdSum".ToUpper : Show_Rows(Get_Report_SalRet_ItemWise_ProdSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Profit_Report_Query), "Sales Return Product Summary", Sub(R) Set_Report_SalRet_ItemWise_ProdSum_Columns(R, ""))
                Case "EstProdSum".ToUpper : Show_Rows(Get_Report_SalEstt_ItemWise_ProdSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Profit_Report_Query), "Estimate Product Summary", Sub(R) Set_Report_SalEst_ItemWise_ProdSum_Columns(R, ""))
                Case "DnMonSum".ToUpper : Show_Rows(Get_Report_SalDn_BillWise_MonSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Profit_Report_Query), "Delivery Note Monthly Summary", Sub(R) Set_Report_SalDn_BillWise_MonSum_Columns(R, ""))
                Case "DnDetail".ToUpper : Show_Rows(Get_Report_SalDn_BillWise_Dtl_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Profit_Report_Query, Drill_Down_Report_Query), "Delivery Note Detail", Sub(R) Set_Report_SalDn_BillWise_Dtl_Columns(R, ""))
                Case "DnProdSum".ToUpper : Show_Rows(Get_Report_SalDn_ItemWise_ProdSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Profit_Report_Query), "Delivery Note Product Summary", Sub(R) Set_Report_SalDn_ItemWise_ProdSum_Columns(R, ""))
                Case "SoMonSum".ToUpper : Show_Rows(Get_Report_SalOrd_BillWise_MonSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Profit_Report_Query), "Sales Order Monthly Summary", Sub(R) Set_Report_SalOrd_BillWise_MonSum_Columns(R, ""))
                Case "SoDailySum".ToUpper : Show_Rows(Get_Report_SalOrd_BillWise_DailySum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Profit_Report_Query, Drill_Down_Report_Query), "Sales Order Daily Summary", Sub(R) Set_Report_SalOrd_BillWise_DailySum_Columns(R, ""))
                ' Both sales order listings share the drill-down setup below; only the query and
                ' title differ.
                Case "SoDetail".ToUpper, "SoPendingDtl".ToUpper
                    If Rep_Type.ToUpper = "SoDetail".ToUpper Then
                        Show_Rows(Get_Report_SalOrd_BillWise_Dtl_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Profit_Report_Query, Drill_Down_Report_Query), "Sales Order Detail", Sub(R) Set_Report_SalOrd_BillWise_Dtl_Columns(R, ""))
                    Else
                        Show_Rows(Get_Report_SalOrd_BillWise_PendDtl_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Profit_Report_Query, Drill_Down_Report_Query), "Pending Sales Order Detail", Sub(R) Set_Report_SalOrd_BillWise_PendDtl_Columns(R, ""))
                    End If
                    ' Enter on an order prints it on its slip (SalesOrdPrint.Ini).
                    MyRep.Report_Drill_Down_Query = "{0}" : MyRep.Report_Drill_Down_Param = "SalOrd_No" : MyRep.Report_Drill_Down_Report_Type = "SoPrint"
                ' Val reads the leading number from the query text. For example, "125" gives 125,
                ' and text with no leading digits gives 0.
                Case "SoPrint".ToUpper : PrintSalesOrder(Val(Drill_Down_Report_Query))
                Case "SoProdSum".ToUpper : Show_Rows(Get_Report_SalOrd_ItemWise_ProdSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Profit_Report_Query), "Sales Order Product Summary", Sub(R) Set_Report_SalOrd_ItemWise_ProdSum_Columns(R, ""))
                Case "ScrapretMonSum".ToUpper : Show_Rows(Get_Report_ScrapRet_BillWise_MonSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Profit_Report_Query), "Scrap Return Monthly Summary", Sub(R) Set_Report_ScrapRet_BillWise_MonSum_Columns(R, ""))
                Case "ScrapretDetail".ToUpper : Show_Rows(Get_Report_ScrapRet_BillWise_Detail_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Profit_Report_Query), "Scrap Return Detail", Sub(R) Set_Report_ScrapRet_BillWise_Detail_Columns(R, ""))
                Case "SessMonSum".ToUpper : Show_Rows(Get_Report_Session_MonSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Profit_Report_Query), "Session Monthly Summary", Sub(R) Set_Report_Session_MonSum_Columns(R, ""))
                Case "SalAuditSum".ToUpper : Show_Rows(Get_Report_Sales_AudSalSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query), "Sales Audit Summary", Sub(R) Set_Report_Sales_Aud_SalSum_Columns(R, ""))
                Case "SalAuditDtl".ToUpper : Show_Rows(Get_Report_Sales_AudSalDtl_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query), "Sales Audit Detail", Sub(R) Set_Report_Sales_Aud_SalDtl_Columns(R, ""))
                Case "VoidSum".ToUpper : Show_Rows(Get_Report_Sales_Aud_VoidSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, DtpFromDt.Value.Date, DtpToDt.Value.Date), "Void Summary", Sub(R) Set_Report_Sales_Aud_VoidSum_Columns(R, ""))
                Case "SessDetail".ToUpper : Show_Rows(Get_Report_Session_DailySum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Profit_Report_Query, Drill_Down_Report_Query), "Session Daily Summary", Sub(R) Set_Report_Session_DailySum_Columns(R, ""))
                Case "SManItemWiseSum".ToUpper : Report_SalesManItem_ItemSum()
                Case "TimeDailySum".ToUpper : Report_TimeDailySum()
                Case "ProfitDailySum".ToUpper : Report_ProfitDailySum()
                Case "ProfitDetail".ToUpper : Report_ProfitDetail()
                Case "ProfitProdDetail".ToUpper : Report_ProfitProdDtl()
                Case "ProdMatSum".ToUpper : Report_ProdMatSum()
                Case "MfrMatSum".ToUpper : Report_MfrMatSum()
                ' The upper-cased name is passed on, which matches the upper-case literals in
                ' Report_Group_MatSum.
                Case "BrandMatSum".ToUpper, "MajorMatSum".ToUpper, "MinorMatSum".ToUpper, "InterMatSum".ToUpper, "FloorMatSum".ToUpper : Report_Group_MatSum(Rep_Type.ToUpper)
                Case "SretMonSum".ToUpper : Report_SretMonSum()
                Case "SretDailySum".ToUpper : Show_Rows(Get_Report_SalRet_BillWise_DailySum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Profit_Report_Query), "Sales Return Daily Summary", Sub(R) Set_Report_SalRet_BillWise_DailySum_Columns(R, ""))
                Case "SretDetail".ToUpper : Show_Rows(Get_Report_SalRet_BillWise_Dtl_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Profit_Report_Query), "Sales Return Detail", Sub(R) Set_Report_SalRet_BillWise_Dtl_Columns(R, ""))
                Case "EstMonSum".ToUpper : Show_Rows(Get_Report_SalEst_BillWise_MonSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Profit_Report_Query), "Estimate Monthly Summary", Sub(R) Set_Report_SalEst_BillWise_MonSum_Columns(R, ""))
                Case "EstDailySum".ToUpper : Show_Rows(Get_Report_SalEst_BillWise_DailySum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Profit_Report_Query, Drill_Down_Report_Query), "Estimate Daily Summary", Sub(R) Set_Report_SalEst_BillWise_DailySum_Columns(R, ""))
                Case "EstDetail".ToUpper : Show_Rows(Get_Report_SalEst_BillWise_Dtl_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Profit_Report_Query, Drill_Down_Report_Query), "Estimate Detail", Sub(R) Set_Report_SalEst_BillWise_Dtl_Columns(R, ""))
                Case "EstPendingDtl".ToUpper : Show_Rows(Get_Report_SalEst_BillWise_PendingDtl_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Profit_Report_Query, Drill_Down_Report_Query), "Pending Estimate Detail", Sub(R) Set_Report_SalEst_BillWise_PendingDtl_Columns(R, ""))
            End Select
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Show_Report", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' The matrix summary by brand, major, minor, inter or floor (3009); a row drills into the product matrix
    ''' summary of its group, as the manufacturer summary does.
    ''' </summary>
    Private Sub Report_Group_MatSum(ByVal Rep_Type As String)
        ' Group holds the column prefix used to build the drill-down filter. It is only called
        ' from Show_Report with one of the five names below.
        Dim Filter As String = Get_Default_Filter(), Group As String = ""
        Select Case Rep_Type
            ' Brand uses its full name as the prefix, while major, minor and inter use the shorter
            ' Maj, Min and Int.
            Case "BRANDMATSUM" : Group = "Brand" : Show_Rows(Get_Report_Sales_Matrix_BrandSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Filter, "", Profit_Report_Query), "Matrix Brand Sales Summary", Sub(R) Set_Report_Sales_Matrix_BrandSum_Columns(R, ""))
            Case "MAJORMATSUM" : Group = "Maj" : Show_Rows(Get_Report_Sales_Matrix_MajorSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Filter, "", Profit_Report_Query), "Matrix Major Sales Summary", Sub(R) Set_Report_Sales_Matrix_MajorSum_Columns(R, ""))
            Case "MINORMATSUM" : Group = "Min" : Show_Rows(Get_Report_Sales_Matrix_MinorSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Filter, "", Profit_Report_Query), "Matrix Minor Sales Summary", Sub(R) Set_Report_Sales_Matrix_MinorSum_Columns(R, ""))
            Case "INTERMATSUM" : Group = "Int" : Show_Rows(Get_Report_Sales_Matrix_InterSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Filter, "", Profit_Report_Query), "Matrix Inter Sales Summary", Sub(R) Set_Report_Sales_Matrix_InterSum_Columns(R, ""))
            Case "FLOORMATSUM" : Group = "Floor" : Show_Rows(Get_Report_Sales_Matrix_FloorSum_Query(TmpSqlTable, Drill_Down_Report_Book_Type, Drill_Down_Report_Query, Filter, "", Profit_Report_Query), "Matrix Floor Sales Summary", Sub(R) Set_Report_Sales_Matrix_FloorSum_Columns(R, ""))
        End Select
        ' The filter is built from the prefix. For example, Maj gives "Maj_Name = '{0}'" with
        ' parameter Maj_Name, and a drill then opens ProdMatSum for that group.
        MyRep.Report_Drill_Down_Query = Group & "_Name = '{0}'" : MyRep.Report_Drill_Down_Param = Group & "_Name" : MyRep.Report_Drill_Down_Report_Type = "ProdMatSum"
    End Sub

    ''' <summary>
    ''' A report row's Drill_Down: the next report runs on the row's query and book type, which then
    ''' go back to empty and book 1.
    ''' </summary>
    Private Sub Drill_Down_Report(ByVal Drill_Down_Query As String, ByVal Report_Type As String, ByVal Repor_Book_Type As Integer)
        ' The query builders in Show_Report read these shared fields, so they have to be set
        ' before the call.
        Drill_Down_Report_Query = Drill_Down_Query
        Drill_Down_Report_Book_Type = Repor_Book_Type
        ' Show_Report catches its own exceptions, so the reset below still runs when the report
        ' fails.
        Show_Report(Report_Type)
        ' The reset makes a report run later from the report bar start with no drill filter and
        ' book type 1.
        Drill_Down_Report_Query = String.Empty
        Drill_Down_Report_Book_Type = 1
    End Sub
#End Region
End Class
