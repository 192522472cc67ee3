' One form serves several master screens, and Prop_Tran_Type chooses which one is active.
' Design_Dgv sets the Flex* column-name fields and builds Dgv_Item for that screen. Key, edit and
' header-click handlers then work on that grid by column name. The Bp_Lov lists open through
' Show_Lov or Show_Rows_Lov, and the rows picked in them come back through Lov_Selected or
' Lov_Rows_Selected, which fill the text boxes or the grid. The Update_Data_* routines and Con
' write the grid back to the tables, and Action_Type chooses between replacing stored rows and
' inserting new ones. Design_Dgv has to run before any routine that reads a cell by a Flex* name,
' because those names get their values only there.
Imports ZendeNo

Partial Public Class FrmDistItem
    Inherits System.Windows.Forms.Form

#Region "Variables"
    ''' <summary>
    ''' Multi-select list of the STO register (transfers to carry) and of the distributor offer
    ''' (items of earlier offers); it hands back the ticked rows.
    ''' </summary>
    Dim Lov_Rows As New Bp_Lov
    ''' <summary>The analysis button last clicked; Go and the period buttons run its report again.</summary>
    Dim Stat_Button As Button
    ''' <summary>Set while the offer dates are being moved by code, so the change handler runs once.</summary>
    Dim Dtp_Busy As Boolean
#End Region

#Region "Grid Design"
    ''' <summary>
    ''' Names the grid columns of the current mode and builds Dgv_Item from them. Each row of a
    ''' layout is {column name, caption, width as a part of the grid width, kind}: a width of 0
    ''' hides the column; kind "E" is an editable cell, "C" a check box, "" a read-only cell.
    ''' </summary>
    Private Sub Design_Dgv()
        ' Cols stays Nothing when the mode matches none of the cases below. The check after the
        ' Select then leaves the grid exactly as it was.
        Dim Cols As String(,) = Nothing
        Try
            ' New helper objects are made each time a layout is built. Transfer_List later fills
            ' Cls_DistItem and Update_Data_Production_Plan fills Cls_Recipe from the grid rows.
            Cls_DistItem = New Cls_Tran_Purchase
            Cls_Recipe = New Cls_Recipe_Management
            ' Each case first sets the Flex* name fields and then lists its layout rows with those
            ' names. The names become the column names of Dgv_Item, and every other routine in the
            ' form finds cells by them, so a renamed column must be renamed here too.
            Select Case Prop_Tran_Type
                Case ClsTransaction.Transaction.Nt_Dist_Vs_Item_Master
                    FlexDistItem_Sno = "Sno" : FlexDistItem_Dist_Code = "Dist_Code" : FlexDistItem_Item_Code = "Item_Code" : FlexDistItem_Item_Id = "Item_Id"
                    FlexDistItem_Item_Name = "Item_Name" : FlexDistItem_Last_Tran_Date = "Last_Tran_Date" : FlexDistItem_Net_Cost = "Net_Cost"
                    FlexDistItem_Selling = "Selling" : FlexDistItem_Mrp = "Mrp" : FlexDistItem_Dis_Perc = "Dis_Perc" : FlexDistItem_Tax_Perc = "Tax_Perc"
                    FlexDistItem_ROI_Perc = "ROI_Perc" : FlexDistItem_TOT_Perc = "TOT_Perc" : FlexDistItem_Department = "Department" : FlexDistItem_Select = "Select"
                    ' These widths add up to exactly 1.00, so on a grid 1000 pixels wide the name
                    ' column gets 210 pixels. The TOT column's share stays reserved even while the
                    ' column is hidden below. Only Select is a check box, and Remove_List and
                    ' Transfer_List act on the rows ticked there.
                    Cols = {{FlexDistItem_Sno, "Sno", "0.04", ""}, {FlexDistItem_Dist_Code, "", "0", ""}, {FlexDistItem_Item_Code, "", "0", ""},
                            {FlexDistItem_Item_Id, "Id", "0.08", ""}, {FlexDistItem_Item_Name, "Name", "0.21", ""}, {FlexDistItem_Last_Tran_Date, "Last Purchase", "0.08", ""},
                            {FlexDistItem_Net_Cost, "Net Cost", "0.07", ""}, {FlexDistItem_Selling, "Selling", "0.07", ""}, {FlexDistItem_Mrp, "MRP", "0.07", ""},
                            {FlexDistItem_Dis_Perc, "Dis %", "0.06", ""}, {FlexDistItem_Tax_Perc, "Tax %", "0.06", ""}, {FlexDistItem_ROI_Perc, "ROI %", "0.06", ""},
                            {FlexDistItem_TOT_Perc, "TOT %", "0.07", ""}, {FlexDistItem_Department, "Department", "0.08", ""}, {FlexDistItem_Select, "Select", "0.05", "C"}}
                ' The hidden item and unit codes let Remove_Item_Uom delete a row by its own
                ' codes, whichever item is currently in the text boxes.
                Case ClsTransaction.Transaction.Nt_Item_Vs_Uom
                    FlexUomItem_Sno = "Sno" : FlexUomItem_code = "Item_Code" : FlexUomItem_Id = "Item_Id" : FlexUomItem_Name = "Item_Name"
                    FlexUomItem_Uom_code = "Uom_Code" : FlexUomItem_Uom_Name = "Uom_Name" : FlexUomItem_Uom_Qty = "Uom_Qty" : FlexUomItem_Select = "Select"
                    Cols = {{FlexUomItem_Sno, "Sno", "0.05", ""}, {FlexUomItem_code, "", "0", ""}, {FlexUomItem_Id, "Id", "0.15", ""}, {FlexUomItem_Name, "Name", "0.4", ""},
                            {FlexUomItem_Uom_code, "", "0", ""}, {FlexUomItem_Uom_Name, "Uom", "0.2", ""}, {FlexUomItem_Uom_Qty, "Conv Qty", "0.1", ""}, {FlexUomItem_Select, "Select", "0.06", "C"}}
                ' Every schedule, stock-limit and department column is editable.
                ' Update_Data_Item_Vs_Schedule reads them back as cell text.
                Case ClsTransaction.Transaction.Nt_Item_Vs_Schedule
                    FlexSch_Sno = "Sno" : FlexSch_Item_code = "Item_Code" : FlexSch_Item_Id = "Item_Id" : FlexSch_Item_Name = "Item_Name"
                    FlexSch_Sch1 = "Sch1" : FlexSch_Sch2 = "Sch2" : FlexSch_Sch3 = "Sch3" : FlexSch_Sch4 = "Sch4"
                    FlexSch_Item_Minstk = "Min_Stock" : FlexSch_Item_MaxStk = "Max_Stock" : FlexSch_Item_Dept = "Dept"
                    Cols = {{FlexSch_Sno, "Sno", "0.05", ""}, {FlexSch_Item_code, "", "0", ""}, {FlexSch_Item_Id, "Id", "0.1", ""}, {FlexSch_Item_Name, "Name", "0.25", ""},
                            {FlexSch_Sch1, "Schedule 1", "0.08", "E"}, {FlexSch_Sch2, "Schedule 2", "0.08", "E"}, {FlexSch_Sch3, "Schedule 3", "0.08", "E"}, {FlexSch_Sch4, "Schedule 4", "0.08", "E"},
                            {FlexSch_Item_Minstk, "Min Stock", "0.08", "E"}, {FlexSch_Item_MaxStk, "Max Stock", "0.08", "E"}, {FlexSch_Item_Dept, "Dept", "0.1", "E"}}
                ' Product / Tag is editable so that Enter there can open the item list
                ' (Obj_KeyDown). The hidden Comm_Type column is filled by Cmb_ValueChanged
                ' together with the visible commission value.
                Case ClsTransaction.Transaction.Nt_Item_SalesMan_Commission
                    FlexSman_Sno = "Sno" : FlexSman_Item_code = "Item_Code" : FlexSman_Batch_code = "Batch_Code" : FlexSman_Tag_No = "Tag_No"
                    FlexSman_Brand = "Brand" : FlexSman_Colour = "Colour" : FlexSman_Style = "Style" : FlexSman_Size = "Size" : FlexSman_Design = "Design"
                    FlexSman_Stock = "Stock" : FlexSman_Comm_Type = "Comm_Type" : FlexSman_Comm_Values = "Comm_Value"
                    Cols = {{FlexSman_Sno, "Sno", "0.05", ""}, {FlexSman_Item_code, "", "0", ""}, {FlexSman_Batch_code, "", "0", ""}, {FlexSman_Tag_No, "Product / Tag", "0.25", "E"},
                            {FlexSman_Brand, "Brand", "0.1", ""}, {FlexSman_Colour, "Colour", "0.08", ""}, {FlexSman_Style, "Style", "0.08", ""}, {FlexSman_Size, "Size", "0.08", ""},
                            {FlexSman_Design, "Design", "0.08", ""}, {FlexSman_Stock, "Stock", "0.07", ""}, {FlexSman_Comm_Type, "", "0", ""}, {FlexSman_Comm_Values, "Commission", "0.1", "E"}}
                ' Every column is read-only. Rows come only from Fill_Distributor_account_Details,
                ' and a new account is entered in Pnl_Acc instead of the grid.
                Case ClsTransaction.Transaction.Nt_Dist_Acc_Dtl
                    FlexAcc_Sno = "Sno" : FlexAcc_Bank_Name = "Bank_Name" : FlexAcc_Account_No = "Account_No" : FlexAcc_Ifsc_Code = "Ifsc_Code" : FlexAcc_Branch = "Branch"
                    Cols = {{FlexAcc_Sno, "Sno", "0.05", ""}, {FlexAcc_Bank_Name, "Bank", "0.3", ""}, {FlexAcc_Account_No, "Account Number", "0.25", ""},
                            {FlexAcc_Ifsc_Code, "Ifsc Code", "0.15", ""}, {FlexAcc_Branch, "Branch", "0.25", ""}}
                ' The stock ledger builds its own columns in Align_Item_Stock_ledger_Grid, which
                ' the detail check box also calls. Exit Sub therefore skips the shared column loop
                ' and the Sno_Name setting below. FlexItemStk_Columns is set to 7 for that
                ' routine.
                Case ClsTransaction.Transaction.Nt_Item_Stock_Ledger
                    FlexItemStk_Sno = "Sno" : FlexItemStk_TranDt = "Tran_Date" : FlexItemStk_Time = "Tran_Time" : FlexItemStk_Type = "Tran_Type"
                    FlexItemStk_TransQty = "Trans_Qty" : FlexItemStk_CloQty = "Clo_Qty" : FlexItemStk_Desc = "Details" : FlexItemStk_Columns = 7
                    Dgv_Item.Columns.Clear()
                    Align_Item_Stock_ledger_Grid()
                    Exit Sub
                ' The hidden kitchen-note and item codes are the keys Remove_List uses to delete a
                ' ticked row from Mast_Item_Kitchen_Notes.
                Case ClsTransaction.Transaction.Nt_Item_Vs_Kitchen_Note
                    FlexKit_sno = "Sno" : FlexKit_code = "Kn_Code" : FlexKit_Item_code = "Item_Code" : FlexKit_Item_Id = "Item_Id" : FlexKit_Item_Name = "Item_Name"
                    FlexKit_Item_Selling = "Selling" : FlexKit_Item_food_type = "Food_Type" : FlexKit_Item_Select = "Select"
                    Cols = {{FlexKit_sno, "Sno", "0.05", ""}, {FlexKit_code, "", "0", ""}, {FlexKit_Item_code, "", "0", ""}, {FlexKit_Item_Id, "Id", "0.15", ""},
                            {FlexKit_Item_Name, "Name", "0.45", ""}, {FlexKit_Item_Selling, "Selling", "0.12", ""}, {FlexKit_Item_food_type, "Food Type", "0.12", ""}, {FlexKit_Item_Select, "Select", "0.06", "C"}}
                ' The hidden Plan_No keeps the plan each recipe row belongs to. Only the planned
                ' quantity can be typed, and Obj_CellValidating checks that it is numeric.
                Case ClsTransaction.Transaction.Nt_Production_Plan
                    FlexPd_Sno = "Sno" : FlexPd_RecipeCode = "Recipe_Code" : FlexPd_RecipeName = "Recipe_Name" : FlexPd_RecipeQty = "Plan_Qty" : FlexPd_Plan_No = "Plan_No" : FlexPd_Recipe_select = "Select"
                    Cols = {{FlexPd_Sno, "Sno", "0.05", ""}, {FlexPd_RecipeCode, "", "0", ""}, {FlexPd_RecipeName, "Recipe", "0.5", ""}, {FlexPd_RecipeQty, "Plan Qty", "0.15", "E"},
                            {FlexPd_Plan_No, "", "0", ""}, {FlexPd_Recipe_select, "Select", "0.06", "C"}}
                ' The current selling price and MRP are shown read-only next to the editable new
                ' values, so both can be compared on the same row.
                Case ClsTransaction.Transaction.Nt_Item_Vs_Tradable
                    FlexTrade_Sno = "Sno" : FlexTrade_ItemCode = "Item_Code" : FlexTrade_ItemId = "Item_Id" : FlexTrade_ItemName = "Item_Name" : FlexTrade_Selling = "Selling"
                    FlexTrade_Mrp = "Mrp" : FlexTrade_NewSelling = "New_Selling" : FlexTrade_NewMrp = "New_Mrp" : FlexTrade_select = "Select"
                    Cols = {{FlexTrade_Sno, "Sno", "0.05", ""}, {FlexTrade_ItemCode, "", "0", ""}, {FlexTrade_ItemId, "Id", "0.1", ""}, {FlexTrade_ItemName, "Name", "0.35", ""},
                            {FlexTrade_Selling, "Selling", "0.1", ""}, {FlexTrade_Mrp, "MRP", "0.1", ""}, {FlexTrade_NewSelling, "New Selling", "0.1", "E"},
                            {FlexTrade_NewMrp, "New MRP", "0.1", "E"}, {FlexTrade_select, "Select", "0.05", "C"}}
                ' Every column is read-only because rows come from the imported sheet.
                ' Show_Gst_Remarks filters rows by exact text in the Remarks column.
                Case ClsTransaction.Transaction.Nt_Gstr2_Reconcilation
                    FlexGst_Sno = "Sno" : FlexGST_GstNumber = "Gst_Number" : FlexGst_Distname = "Dist_Name" : FlexGst_InvNo = "Inv_No" : FlexGst_InvDt = "Inv_Date"
                    FlexGst_InvAmt = "Inv_Amt" : FlexGst_State = "State" : FlexGst_Gstperc = "Gst_Perc" : FlexGst_Taxable = "Taxable" : FlexGst_Igst = "Igst"
                    FlexGst_Sgst = "Sgst" : FlexGst_Cgst = "Cgst" : FlexGst_Cess = "Cess" : FlexGst_Purcno = "Purc_No" : FlexGst_Remarks = "Remarks"
                    Cols = {{FlexGst_Sno, "Sno", "0.03", ""}, {FlexGST_GstNumber, "GSTIN", "0.1", ""}, {FlexGst_Distname, "Distributor", "0.12", ""}, {FlexGst_InvNo, "Inv No", "0.07", ""},
                            {FlexGst_InvDt, "Inv Date", "0.07", ""}, {FlexGst_InvAmt, "Inv Amt", "0.06", ""}, {FlexGst_State, "State", "0.06", ""}, {FlexGst_Gstperc, "Gst %", "0.04", ""},
                            {FlexGst_Taxable, "Taxable", "0.06", ""}, {FlexGst_Igst, "IGST", "0.05", ""}, {FlexGst_Sgst, "SGST", "0.05", ""}, {FlexGst_Cgst, "CGST", "0.05", ""},
                            {FlexGst_Cess, "Cess", "0.04", ""}, {FlexGst_Purcno, "Purc No", "0.05", ""}, {FlexGst_Remarks, "Remarks", "0.1", ""}}
                ' MRP, offer price and quantity can be edited, and Obj_CellEndEdit marks an edited
                ' row through the Tag of its item-code cell. The hidden Offer_No keeps the stored
                ' offer number of a loaded row.
                Case ClsTransaction.Transaction.Nt_Dist_Item_Offer
                    FlexDisoff_sno = "Sno" : FlexDisOff_Item_code = "Item_Code" : FlexDisOff_Item_Name = "Item_Name" : FlexDisOff_Item_Frmdt = "From_Date" : FlexDisOff_Item_ToDt = "To_Date"
                    FlexDisOff_Item_Mrp = "Mrp" : FlexDisOff_Item_Selling = "Selling" : FlexDisOff_Item_Qty = "Qty" : FlexDisOff_No = "Offer_No"
                    FlexDisOff_Item_Pur_Qty = "Pur_Qty" : FlexDisOff_Item_Sold_Qty = "Sold_Qty"
                    Cols = {{FlexDisoff_sno, "Sno", "0.04", ""}, {FlexDisOff_Item_code, "", "0", ""}, {FlexDisOff_Item_Name, "Name", "0.3", ""}, {FlexDisOff_Item_Frmdt, "From", "0.08", ""},
                            {FlexDisOff_Item_ToDt, "To", "0.08", ""}, {FlexDisOff_Item_Mrp, "MRP", "0.08", "E"}, {FlexDisOff_Item_Selling, "Off Price", "0.08", "E"}, {FlexDisOff_Item_Qty, "Qty", "0.08", "E"},
                            {FlexDisOff_No, "", "0", ""}, {FlexDisOff_Item_Pur_Qty, "Purchased", "0.08", ""}, {FlexDisOff_Item_Sold_Qty, "Sold", "0.08", ""}}
                ' Only the four packing counts can be edited, and Obj_CellValidating limits them
                ' to numbers. The hidden Sto_No and Trans_No keep the keys of each transfer row.
                Case ClsTransaction.Transaction.Nt_Sto_Transport_Entry
                    FlexSto_SNo = "Sno" : FlexSto_No = "Sto_No" : FlexSto_RefNo = "Sto_Ref_No" : FlexSto_Date = "Sto_Date" : FlexSto_Amount = "Amount" : FlexSto_Location = "Location"
                    FlexSto_Trans_no = "Trans_No" : FlexSto_Box = "Box" : FlexSto_Bag = "Bag" : FlexSto_Bundle = "Bundle" : FlexSto_Tray = "Tray"
                    Cols = {{FlexSto_SNo, "Sno", "0.05", ""}, {FlexSto_No, "", "0", ""}, {FlexSto_RefNo, "STO No", "0.1", ""}, {FlexSto_Date, "Date", "0.12", ""},
                            {FlexSto_Amount, "Amount", "0.1", ""}, {FlexSto_Location, "Location", "0.25", ""}, {FlexSto_Trans_no, "", "0", ""},
                            {FlexSto_Box, "Box", "0.08", "E"}, {FlexSto_Bag, "Bag", "0.08", "E"}, {FlexSto_Bundle, "Bundle", "0.08", "E"}, {FlexSto_Tray, "Tray", "0.08", "E"}}
            End Select
            If Cols Is Nothing Then Exit Sub
            With Dgv_Item
                ' Rows and columns of the previous layout are both dropped, so switching modes
                ' never leaves columns of another screen behind.
                .Rows.Clear()
                .Columns.Clear()
                For C As Integer = 0 To Cols.GetLength(0) - 1
                    ' Kind "C" gives a check box column and every other kind a text box column. So
                    ' "E" and "" differ only in ReadOnly and Tag.
                    Dim Col As DataGridViewColumn = If(Cols(C, 3) = "C", CType(New DataGridViewCheckBoxColumn, DataGridViewColumn), New DataGridViewTextBoxColumn)
                    Col.Name = Cols(C, 0)
                    Col.HeaderText = Cols(C, 1)
                    ' The width is a share of the grid's current pixel width, with a floor of 10
                    ' pixels. For example, 0.05 on an 800-pixel grid gives 40 pixels. A "0" column
                    ' gets the 10-pixel floor but is hidden on the next line.
                    Col.Width = Math.Max(CInt(.Width * Val(Cols(C, 2))), 10)
                    Col.Visible = Val(Cols(C, 2)) > 0
                    ' Only kind "" is read-only, so check box columns and "E" columns accept
                    ' input. Tag records the same split as "DISABLED" or "TABSTOP".
                    Col.ReadOnly = Cols(C, 3) = ""
                    Col.Tag = If(Cols(C, 3) = "", "DISABLED", "TABSTOP")
                    ' Sorting is turned off so that each row stays at its position. Sno (row index
                    ' + 1) and the index loops in the save routines depend on that order.
                    Col.SortMode = DataGridViewColumnSortMode.NotSortable
                    .Columns.Add(Col)
                Next
                ' Every layout above starts with its serial-number column, so the grid's Sno_Name
                ' always names a Sno column.
                .Sno_Name = Cols(0, 0)
                ' The TOT column shows only for a distributor with terms of trade (Fill_Dist_Data).
                If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Dist_Vs_Item_Master Then .Columns(FlexDistItem_TOT_Perc).Visible = False
            End With
            ' The tradable list shows the saved trade items from the start, as after every clear.
            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Item_Vs_Tradable Then Fill_Trade_Item()
        Catch ex As Exception
            ' Errors are reported here instead of being passed to the caller, so a failure can
            ' leave the grid with only part of its columns.
            ShowErrorMsg(Me.Name, "Design_Dgv", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Only the rows go; the columns of the current layout stay. That is why the name-box handlers
    ''' can empty the grid without rebuilding it.
    ''' </summary>
    Private Sub Clear_Grid()
        Try
            Dgv_Item.Rows.Clear()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Clear_Grid", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' This works on whatever grid it is given and applies the same no-sort rule that Design_Dgv
    ''' gives Dgv_Item.
    ''' </summary>
    Private Sub Column_Sort_Disable(ByVal Dgv As DataGridView)
        For Each Col As DataGridViewColumn In Dgv.Columns
            Col.SortMode = DataGridViewColumnSortMode.NotSortable
        Next
    End Sub

    ''' <summary>The commission types of Mast_Item_vs_SalesCom.Scom_Type: 0 a percentage of the bill value, 1 an amount per quantity.</summary>
    Private Function Cls_ListItems() As List(Of ItemData)
        ' The values are strings. Update_Data_Item_Variant stores the type through Val, so "0" and
        ' "1" are saved as 0 and 1.
        Return New List(Of ItemData) From {New ItemData("Percentage", "0"), New ItemData("Amount", "1")}
    End Function
#End Region

#Region "Filter"
    ''' <summary>The product filters (manufacturer, brand, categories) stacked in Pan_Filter, as the report screens do.</summary>
    Private Sub Design_Filter_Control()
        Try
            ' Filters and Types are parallel arrays: entry n of Types becomes the filter type of
            ' entry n of Filters. Both must stay the same length and in the same order.
            Dim Filters() As Cls_Report_Filter = {MapFilt_MFR, MapFilt_Brand, MapFilt_Major, MapFilt_Minor, MapFilt_Inter}
            Dim Types() As Cls_Report_Filter.Report_Filter_Type = {Cls_Report_Filter.Report_Filter_Type.Mfr, Cls_Report_Filter.Report_Filter_Type.Brand,
                Cls_Report_Filter.Report_Filter_Type.Major, Cls_Report_Filter.Report_Filter_Type.Minor, Cls_Report_Filter.Report_Filter_Type.Inter}
            ' The panel is emptied first, so after this call it holds only these five filters. The
            ' cast in the second loop depends on that.
            Pan_Filter.Controls.Clear()
            For Cnt As Integer = 0 To Filters.Length - 1
                With Filters(Cnt)
                    .Dock = DockStyle.Top
                    .Filter_Type = Types(Cnt)
                    .BorderStyle = BorderStyle.FixedSingle
                End With
                Pan_Filter.Controls.Add(Filters(Cnt))
                ' Each filter is moved to the front of the z-order as it is added. Top-docked
                ' controls are laid out from the back, so the manufacturer filter ends up at the
                ' top and the Inter filter at the bottom, in array order.
                Pan_Filter.Controls.SetChildIndex(Filters(Cnt), 0)
            Next
            For Cnt As Integer = 0 To Pan_Filter.Controls.Count - 1
                ' The control at the highest index gets TabIndex 0. With five filters, index 4
                ' (manufacturer, at the top) gets 0 and index 0 (Inter) gets 4, so Tab moves down
                ' the panel.
                Pan_Filter.Controls.Item(Cnt).TabIndex = Pan_Filter.Controls.Count - 1 - Cnt
                ' Every filter starts collapsed.
                CType(Pan_Filter.Controls.Item(Cnt), Cls_Report_Filter).Expand_Mode = False
            Next
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Design_Filter_Control", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' The panel filters are turned into a condition text. Callers add it after " and " only when
    ''' it is not empty.
    ''' </summary>
    Private Function Get_Default_Filter() As String
        Return Get_Report_Filter(Pan_Filter)
    End Function

    Private Sub Clear_Filtered_Values()
        Try
            For Each Filt As Control In Pan_Filter.Controls
                ' The TypeOf check skips any other control that might be in the panel.
                If TypeOf Filt Is Cls_Report_Filter Then CType(Filt, Cls_Report_Filter).Clear_Filter(Filt)
            Next
            ' The panel is hidden, so the next click on CmdFilter opens it again instead of
            ' applying it.
            Pan_Filter.Visible = False
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Clear_Filtered_Values", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

#Region "Text Box, Combo and Grid Events"
    ''' <summary>Typing in a name box drops the code picked for it, so a name never stands with another item's code.</summary>
    Private Sub TextBox_Changed(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If sender Is Txt_DistName Then
                ' In a one-line If the part after the colon is also conditional, so the grid is
                ' cleared only when a code was set. Typing into a name box without a code leaves
                ' the grid alone. A distributor whose code is dropped loses its listed items at
                ' the same time.
                If Val(Txt_DistCode.Text) <> 0 Then Txt_DistCode.Text = "" : Clear_Grid()
            ElseIf sender Is Txt_ItemName Then
                ' In the production plan Txt_ItemName holds the plan number (Fill_Production_Plan
                ' writes it there and the save reads it back), so typing there must not clear
                ' anything.
                If Prop_Tran_Type <> ClsTransaction.Transaction.Nt_Production_Plan Then Txt_ItemCode.Text = ""
            ElseIf sender Is Txt_Uomname Then
                Txt_Uomcode.Text = ""
            ElseIf sender Is Txt_KitchenNote Then
                ' This follows the distributor rule: a dropped kitchen-note code also empties the
                ' item list shown for that note.
                If Val(Txt_Kitchenkode.Text) <> 0 Then Txt_Kitchenkode.Text = "" : Clear_Grid()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "TextBox_Changed", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>Enter on a name box without a picked code opens its list; on any other control it moves to the next one.</summary>
    Private Sub TextBox_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Try
            ' Keys other than Enter go on to the control untouched.
            If e.KeyCode <> Keys.Enter Then Exit Sub
            ' Both flags are set so that Enter reaches neither the text box nor the form's default
            ' button.
            e.SuppressKeyPress = True
            e.Handled = True
            ' "And" evaluates both sides, and the list opens only while no code has been picked.
            ' After a pick, Enter in the same box falls through to SelectNextControl.
            If sender Is Txt_DistName And Val(Txt_DistCode.Text) = 0 Then
                Show_Dist_Lov(Txt_DistName.Text)
            ElseIf sender Is Txt_ItemName And Val(Txt_ItemCode.Text) = 0 And Prop_Tran_Type <> ClsTransaction.Transaction.Nt_Production_Plan Then
                ' The production plan is excluded because its Txt_ItemName holds a plan number and
                ' not an item name.
                Show_Lov(Lov_Item, Txt_ItemName.Text)
            ElseIf sender Is Txt_Uomname And Val(Txt_Uomcode.Text) = 0 Then
                ' In the production plan the unit boxes hold the recipe. Lov_Production opens
                ' there, and Lov_Selected fills Txt_Uomname, Txt_Uomcode and Txt_Qty from its Fr_
                ' columns.
                Show_Lov(If(Prop_Tran_Type = ClsTransaction.Transaction.Nt_Production_Plan, Lov_Production, Lov_Uom), Txt_Uomname.Text)
            ElseIf sender Is Txt_KitchenNote And Val(Txt_Kitchenkode.Text) = 0 Then
                Show_Lov(Lov_Kitchen, Txt_KitchenNote.Text)
            Else
                ' Focus moves forward over tab stops, into nested containers, and wraps from the
                ' last control to the first.
                Me.SelectNextControl(sender, True, True, True, True)
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "TextBox_KeyDown", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>A new commission type or value is carried to every listed item.</summary>
    Private Sub Cmb_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            With Dgv_Item
                For Row As Integer = 0 To .RowCount - 1
                    ' Writing into the new-row placeholder would turn it into a real row, so the
                    ' blank entry row is skipped.
                    If .Rows(Row).IsNewRow Then Continue For
                    ' Any commission typed on a single row is overwritten. To give one item a
                    ' different value, edit its cells after the type and value have been chosen.
                    .Item(FlexSman_Comm_Type, Row).Value = CmbComType.SelectedValue
                    .Item(FlexSman_Comm_Values, Row).Value = TxtCmbValues.Text
                Next
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Cmb_ValueChanged", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>The detail check of the stock ledger switches the grid between its summary and detail layout.</summary>
    Private Sub Obj_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Align_Item_Stock_ledger_Grid reads the check state itself, so the same call serves both
        ' directions of the toggle.
        Align_Item_Stock_ledger_Grid()
    End Sub

    ''' <summary>
    ''' A new offer start moves to the configured offer day and onto any stored period it overlaps;
    ''' the offers of the chosen period are then loaded.
    ''' </summary>
    Private Sub Dtp_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Reset_Datetime_Value and Validate_Offer_Date_Selection can move the pickers, and each
        ' move raises this handler again. The flag makes those nested calls return at once.
        If Dtp_Busy Then Exit Sub
        Try
            Dtp_Busy = True
            ' Only a change of the start date snaps the dates. A change of the end date goes
            ' straight to validation.
            If sender Is DtpFrmdt Then Reset_Datetime_Value()
            Validate_Offer_Date_Selection()
            ' The offers are read only after both dates have settled, so the grid matches the
            ' final period.
            Fill_Dist_Item_Offer_Details()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Dtp_ValueChanged", ex, "", MsgBoxStyle.Critical)
        Finally
            ' The flag is cleared in Finally, so an error in the steps above cannot leave later
            ' date changes ignored.
            Dtp_Busy = False
        End Try
    End Sub

    ''' <summary>
    ''' In the commission grid Enter on the product cell opens the item list for that row and
    ''' Delete removes the row.
    ''' </summary>
    Private Sub Obj_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Try
            ' Only the commission grid takes these keys. In other modes the grid's own key
            ' handling stays as it is.
            If Prop_Tran_Type <> ClsTransaction.Transaction.Nt_Item_SalesMan_Commission Then Exit Sub
            With Dgv_Item
                If .CurrentCell Is Nothing Then Exit Sub
                ' CurrentCell was checked above, so reading its column here is safe from null.
                If e.KeyCode = Keys.Enter And .Columns(.CurrentCell.ColumnIndex).Name = FlexSman_Tag_No Then
                    e.Handled = True
                    e.SuppressKeyPress = True
                    ' Rows.Add inserts the row above the placeholder, which stays last. So the new
                    ' real row is RowCount - 2: with three rows plus the placeholder, RowCount
                    ' goes from 4 to 5 and the new row is index 3.
                    If .CurrentRow.IsNewRow Then
                        .Rows.Add()
                        .CurrentCell = .Item(FlexSman_Tag_No, .RowCount - 2)
                    End If
                    ' The serial number is written before the list opens, so a row added by Enter
                    ' is numbered even if the list is closed without a pick.
                    .Item(FlexSman_Sno, .CurrentRow.Index).Value = .CurrentRow.Index + 1
                    ' The cell's current text becomes the search text, and "&" turns an empty cell
                    ' into "". The pick comes back through Lov_Selected to
                    ' Fill_Salesman_Direct_Item.
                    Show_Lov(Lov_Item, .CurrentCell.Value & "")
                ElseIf e.KeyCode = Keys.Delete And Not .CurrentRow.IsNewRow Then
                    e.Handled = True
                    .Rows.RemoveAt(.CurrentRow.Index)
                End If
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Obj_KeyDown", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>An edited offer row is marked so that saving rewrites it.</summary>
    Private Sub Obj_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        Try
            ' The mark goes on the item-code cell whichever cell was edited, so a save can test a
            ' single cell per row.
            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Dist_Item_Offer Then Dgv_Item.Item(FlexDisOff_Item_code, e.RowIndex).Tag = "Update"
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Obj_CellEndEdit", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>The quantity, price and stock cells take numbers only.</summary>
    Private Sub Obj_CellValidating(ByVal sender As Object, ByVal e As DataGridViewCellValidatingEventArgs)
        Try
            Dim Name As String = Dgv_Item.Columns(e.ColumnIndex).Name
            ' One list holds the numeric columns of every mode. A column of the current grid is
            ' checked only when its name appears here.
            Dim Numeric() As String = {FlexSman_Comm_Values, FlexPd_RecipeQty, FlexTrade_NewSelling, FlexTrade_NewMrp, FlexDisOff_Item_Mrp, FlexDisOff_Item_Selling,
                FlexDisOff_Item_Qty, FlexSto_Box, FlexSto_Bag, FlexSto_Bundle, FlexSto_Tray, FlexSch_Item_Minstk, FlexSch_Item_MaxStk}
            ' An empty cell is accepted, and "Or" evaluates both tests. A column not in the list
            ' is never checked.
            If Array.IndexOf(Numeric, Name) < 0 Or Trim(e.FormattedValue & "") = "" Then Exit Sub
            If Not IsNumeric(e.FormattedValue) Then
                Bp_Confirm("Please enter a number", "Invalid Value", MessageBoxIcon.Information)
                ' Cancel keeps the focus in the cell until it holds a number or is emptied.
                e.Cancel = True
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Obj_CellValidating", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>A click on a check-box column header ticks every row, or clears them all when the first is ticked.</summary>
    Private Sub Obj_ColumnHeadMouseClick(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs)
        Try
            With Dgv_Item
                ' "Or" evaluates both sides. The test lets only check box columns of a non-empty
                ' grid through.
                If Not TypeOf .Columns(e.ColumnIndex) Is DataGridViewCheckBoxColumn Or .RowCount = 0 Then Exit Sub
                ' EndEdit commits a tick still being edited, so the first row's value read next is
                ' current.
                .EndEdit()
                ' Only row 0 decides the direction. If row 0 is ticked and row 1 is not, the click
                ' clears both; if row 0 is clear, it ticks all.
                Dim Tick As Boolean = Not Is_Selected(.Columns(e.ColumnIndex).Name, 0)
                For Row As Integer = 0 To .RowCount - 1
                    .Item(e.ColumnIndex, Row).Value = Tick
                Next
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Obj_ColumnHeadMouseClick", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>True when the check-box cell of the row is ticked.</summary>
    Private Function Is_Selected(ByVal Column As String, ByVal Row As Integer) As Boolean
        Dim Value As Object = Dgv_Item.Item(Column, Row).Value
        ' A Boolean True (whose text is "True"), "TRUE" or any non-zero number such as "1" counts
        ' as ticked. Nothing, DBNull, "False" and "0" do not, because Val of those texts is 0.
        Return Value IsNot Nothing AndAlso Not IsDBNull(Value) AndAlso (Value.ToString.ToUpper = "TRUE" Or Val(Value.ToString) <> 0)
    End Function
#End Region

#Region "Buttons"
    Private Sub But_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' A pending grid edit is committed first, so every button below reads the value just
            ' typed.
            Dgv_Item.EndEdit()
            If sender Is CmdFilter Then
                ' The first click only opens the panel. The next click closes it and applies the
                ' filter for the current mode.
                If Not Pan_Filter.Visible Then
                    Pan_Filter.Visible = True
                    Pan_Filter.BringToFront()
                    Exit Sub
                End If
                Pan_Filter.Visible = False
                If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Dist_Vs_Item_Master Then
                    ' Without a chosen distributor, closing the panel loads nothing.
                    If Val(Txt_DistCode.Text) <> 0 Then Fill_Dist_Data(0, Nothing, Val(Txt_DistCode.Text), True)
                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Item_SalesMan_Commission Then
                    Fill_salesman_Filter_Item_List()
                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Dist_Item_Offer Then
                    ' Items of the offers before the chosen period, within the product filter.
                    Sql = "Select Dist_Off_Item_code, Item_Name, Max(Dist_Off_Selling) As Dist_Off_Selling, Max(Dist_Off_Mrp) As Dist_Off_Mrp, Max(Dist_Off_Qty) As Dist_Off_Qty"
                    Sql &= " From Mast_Dist_Item_Offer with (nolock) inner join Mast_Item with (nolock) on Item_Code = Dist_Off_Item_code"
                    Sql &= " inner join (Select Brand_Code, Brand_Name from Mast_Brand) Brand on Brand_Code = Item_Brand"
                    Sql &= " inner join (Select Maj_Code, Maj_Name from Mast_Category_Major) Maj on Maj_Code = Item_Cat_Major"
                    Sql &= " inner join (Select Min_Code, Min_Name from Mast_Category_Minor) Min on Min_Code = Item_Cat_Minor"
                    Sql &= " inner join (Select Int_Code, Int_Name from Mast_Category_Inter) Int on Int_Code = Item_Cat_Inter"
                    ' @P0 is the offer start date, passed as the value to Show_Rows_Lov, so only
                    ' offers that ended before it are listed. Max is taken per column, so one row
                    ' can combine a price, MRP and quantity from different offers of the same
                    ' item.
                    Sql &= " Where Dist_Off_To_Date < @P0"
                    ' The inner joins also drop any item with no matching brand or category row,
                    ' whether or not a filter is set.
                    If Get_Default_Filter() <> "" Then Sql &= " and " & Get_Default_Filter()
                    Sql &= " Group by Dist_Off_Item_code, Item_Name"
                    ' Captions and widths follow the query columns in order. The leading empty
                    ' caption with width 0 hides the item code, which is still the key for ticks
                    ' and sorting.
                    Show_Rows_Lov(Sql, ",Name,Off Price,Mrp,Qty", "0,0.5,0.15,0.15,0.1", "Dist_Off_Item_code", DtpFrmdt.Value.Date)
                End If
            ElseIf sender Is ButNew Then
                ' A bank account cannot be added before a distributor is chosen, because its code
                ' is saved with the account.
                If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Dist_Acc_Dtl Then
                    If Val(Txt_DistCode.Text) = 0 Then
                        Bp_Confirm("Please select the Distributor", "Bank Details", MessageBoxIcon.Information)
                        Txt_DistName.Focus()
                        Exit Sub
                    End If
                    ' The panel is blanked so no value from the previous account carries over.
                    Txt_Bank.Text = "" : Txt_AccNo.Text = "" : Txt_Ifsc.Text = "" : Txt_Branch.Text = ""
                    Pnl_Acc.Visible = True
                    Pnl_Acc.BringToFront()
                    Txt_AccNo.Focus()
                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Production_Plan Then
                    If Validate_Production_plan_Add() Then Add_Production_Recipe()
                End If
            ElseIf sender Is ButDone Then
                ' Acc_Status is saved as 1, which is the status Fill_Distributor_account_Details
                ' lists, so the new account shows in the reload that follows. The IFSC code is
                ' stored in upper case.
                If Validate_Acc_Detail() Then
                    Sql = "Insert Into Mast_Dist_Acc_Dtl (Acc_Dist_Code, Acc_Bank_Name, Acc_No, Acc_Ifsc_Code, Acc_Branch, Acc_Type_Code, Acc_Status, User_Id, Ctr_Code, TS)"
                    Sql &= " Values (@P0, @P1, @P2, @P3, @P4, @P5, 1, @P6, @P7, getdate())"
                    ' "& " before Val makes a missing bank-type selection read as 0 instead of
                    ' failing.
                    Con.Execute_Params(Sql, Val(Txt_DistCode.Text), Trim(Txt_Bank.Text), Trim(Txt_AccNo.Text), UCase(Trim(Txt_Ifsc.Text)), Trim(Txt_Branch.Text), Val(cmb_Bank.SelectedValue & ""), Login_Id, Till_Name)
                    Fill_Distributor_account_Details(Val(Txt_DistCode.Text))
                    Clear_Distributor_Accounts_panel()
                End If
            ElseIf sender Is But_Load Then
                If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Item_Stock_Ledger Then
                    If Validate_Fill_stock_ledger() Then Fill_Item_Stock_Ledger()
                ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Dist_Item_Offer Then
                    If Validate_Fill_Dist_Offer_Details() Then
                        ' The boxes are cleared only when the row was added, so a rejected entry
                        ' stays on screen to be corrected.
                        If Add_Dist_Item_Offer_Details(Val(Txt_ItemCode.Text), Txt_ItemName.Text, Val(Txt_Selling.Text), Val(Txt_Mrp.Text), Val(Txt_Qty.Text)) Then
                            Txt_ItemName.Text = "" : Txt_Mrp.Text = "" : Txt_Selling.Text = "" : Txt_Qty.Text = ""
                            Txt_ItemName.Focus()
                        End If
                    End If
                End If
            ElseIf sender Is But_clear Then
                ClearAll(True, True)
            ElseIf sender Is ButSto Then
                ' Transfers not yet carried by any register entry.
                Sql = "Select Sto_No, Sto_Ref_No, Sto_Date, Sto_Net_Amt, Branch_Name From Tran_STO_Head with (nolock)"
                Sql &= " Inner join Mast_Branch On Branch_code = Sto_Branch_Code"
                ' A transfer already carried by any register entry is left out, so the same STO
                ' cannot be picked twice.
                Sql &= " Where Sto_No not in (Select Trans_Sto_No From Tran_Sto_Transport_Dtl with (nolock))"
                Show_Rows_Lov(Sql, ",STO No,Date,Amount,Location", "0,0.2,0.2,0.2,0.4", "Sto_No")
            ElseIf sender Is Bt_path Then
                ' Using disposes the dialog. A cancel leaves before Excel is started or the table
                ' is reset.
                Using Dlg As New OpenFileDialog
                    Dlg.Filter = "Excel Files|*.xls;*.xlsx"
                    If Dlg.ShowDialog <> DialogResult.OK Then Exit Sub
                    Txt_Path.Text = Dlg.FileName
                End Using
                ' The Excel application is created on the first import and reused by later ones.
                If excel Is Nothing Then excel = New Microsoft.Office.Interop.Excel.ApplicationClass()
                ' Each import starts from an empty table, so rows of an earlier sheet do not mix
                ' in.
                Dt_Gst = New DataTable
                Get_Gst2A_Excel_Data()
            ElseIf sender Is Btn_Matched Or sender Is Btn_Notmatched Or sender Is Btn_Invoicenumber Or sender Is Btn_Gstissue Or sender Is Btn_InvAmt Or sender Is Btn_InvTaxable Or sender Is Btn_Blue Or sender Is Btn_Gstnum Then
                Show_Gst_Remarks(sender)
            ElseIf sender Is Radio_year Or sender Is Radio_Monthly Or sender Is Radio_Weekly Then
                ' Monthly shows the month and year pickers and Go and waits for them. Yearly and
                ' weekly run the report at once.
                cmb_Month.Visible = sender Is Radio_Monthly
                Cmb_Year.Visible = sender Is Radio_Monthly
                But_go.Visible = sender Is Radio_Monthly
                If sender Is Radio_Monthly Then
                    Fill_Month_List()
                    Fill_Year_List()
                Else
                    Show_Statistics()
                End If
            ElseIf sender Is But_go Then
                Show_Statistics()
            ElseIf sender Is But_Graph Then
                Show_Chart()
            ElseIf sender Is Lbl_ItmAnlys_Sales Or sender Is lbl_ItmAnlys_Purchase Or sender Is Lbl_ItmAnlys_Stocks Or sender Is Lbl_ItmAnlys_Ean_barcode Or sender Is Lbl_ItmAnlys_Promotion Or sender Is Lbl_ItmAnlys_Stock_Ledger Then
                ' The button is remembered, so Go and the period choices can run the same report
                ' again through Show_Statistics.
                Stat_Button = sender
                ' The period choice and the graph serve the sales and purchase history.
                Grp_Report_Type.Visible = sender Is Lbl_ItmAnlys_Sales Or sender Is lbl_ItmAnlys_Purchase
                ' The graph button follows the period group, so it shows only for the two
                ' histories that feed Chart_Dataview.
                But_Graph.Visible = Grp_Report_Type.Visible
                Show_Statistics()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "But_Click", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>Runs the report of the analysis button last clicked into Dgv_Report.</summary>
    Private Sub Show_Statistics()
        ' Each report run returns to the grid view, even if the chart was showing.
        Chart_Report.Visible = False
        Dgv_Report.Visible = True
        If Stat_Button Is Lbl_ItmAnlys_Sales Then
            Fill_Sales_Details()
        ElseIf Stat_Button Is lbl_ItmAnlys_Purchase Then
            Fill_Purchase_History_Details()
        ElseIf Stat_Button Is Lbl_ItmAnlys_Stocks Then
            Fill_Batch_Stock_Details()
        ElseIf Stat_Button Is Lbl_ItmAnlys_Ean_barcode Then
            Fill_Eancode_Details()
        ElseIf Stat_Button Is Lbl_ItmAnlys_Stock_Ledger Then
            Fill_Stock_Ledger_Details()
        Else
            ' No promotion report is written for the item analysis: the grid stays empty.
            Dgv_Report.DataSource = Nothing
            Dgv_Report.Rows.Clear()
        End If
    End Sub

    ''' <summary>Draws the last history (Chart_Dataview) as columns of chart_Filed_Name over Chart_Graphe_Filed, or goes back to the grid.</summary>
    Private Sub Show_Chart()
        ' A click while the chart is showing, or before any history has been loaded, returns to
        ' the grid. So the same button toggles between the two views.
        If Chart_Report.Visible Or Chart_Dataview Is Nothing Then
            Chart_Report.Visible = False
            Dgv_Report.Visible = True
            Exit Sub
        End If
        With Chart_Report
            .Series.Clear()
            ' The single series is named after the value column. Earlier series are cleared first,
            ' so each draw shows only the latest history.
            .Series.Add(chart_Filed_Name)
            .Series(0).ChartArea = "ChartArea1"
            .Series(0).Legend = "Legend1"
            For Row As Integer = 0 To Chart_Dataview.Count - 1
                ' X is the label text and Y goes through Val, so a non-numeric value is drawn as
                ' 0. For example, a row with label "Jan" and value "1250.50" becomes the point
                ' ("Jan", 1250.5).
                .Series(0).Points.AddXY(Chart_Dataview(Row)(Chart_Graphe_Filed) & "", Val(Chart_Dataview(Row)(chart_Filed_Name) & ""))
            Next
            .Visible = True
            .BringToFront()
        End With
        Dgv_Report.Visible = False
    End Sub

    ''' <summary>Shows only the reconciled rows whose remark the clicked button stands for.</summary>
    Private Sub Show_Gst_Remarks(ByVal Btn As Object)
        ' Remark stays "" for any other sender. Then only rows with an empty remark stay visible.
        Dim Remark As String = ""
        If Btn Is Btn_Matched Then
            Remark = "Matched"
        ElseIf Btn Is Btn_Notmatched Then
            Remark = "Not Matched/Failed"
        ElseIf Btn Is Btn_Invoicenumber Then
            Remark = "Invoice Number Mismatched"
        ElseIf Btn Is Btn_Gstissue Then
            Remark = "IGST Amount Mismatched"
        ElseIf Btn Is Btn_InvAmt Then
            Remark = "Invoice Amount Mismatched"
        ElseIf Btn Is Btn_InvTaxable Then
            Remark = "Taxable Amount Mismatched"
        ElseIf Btn Is Btn_Blue Then
            Remark = "Sgst/Cgst Amt Mismatched"
        ElseIf Btn Is Btn_Gstnum Then
            Remark = "GSTIN Wrongly Entered"
        End If
        With Dgv_Item
            ' A row that holds the current cell cannot be hidden, so the current cell is cleared
            ' before the loop.
            .CurrentCell = Nothing
            For Row As Integer = 0 To .RowCount - 1
                ' The match is exact and case-sensitive, so these texts must equal the remarks
                ' written into the grid character for character.
                .Rows(Row).Visible = (.Item(FlexGst_Remarks, Row).Value & "") = Remark
            Next
        End With
    End Sub
#End Region

#Region "LOVs"
    ''' <summary>Opens a list over the lower part of the screen with Data as its search text; Reload reads its rows again.</summary>
    Private Sub Show_Lov(ByVal Lov As Bp_Lov, ByVal Data As String, Optional ByVal Reload As Boolean = False)
        Try
            ' The screen behind is hidden while the list is open. The list handlers restore it
            ' with Show_Panel_ForLov.
            Hide_Panel_ForLov()
            With Lov
                ' Rows are read on the first opening, or when Reload is asked for. Otherwise
                ' earlier rows are reused, so table changes made since then do not show until a
                ' reload.
                If Reload Or .Mast_Lov.RowCount <= 0 Then .Display()
                .TxtSearch.Text = Data
                ' The caret goes to the end of the search text, so further typing extends it.
                .TxtSearch.SelectionStart = Data.Length
                .TxtSearch.Tag = -1
                .Visible = True
                .BringToFront()
                Pan_Lov.Visible = True
                .Focus()
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Show_Lov", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub Show_Dist_Lov(ByVal Data As String)
        Show_Lov(Lov_Dist, Data)
    End Sub

    Private Sub Show_commission_Lov()
        ' Reload is always True, so a commission saved a moment earlier is listed.
        Show_Lov(Lov_Commission, "", True)
    End Sub

    Private Sub Show_Edit_Production_Lov()
        ' This also reloads each time, so plans and register entries saved in this session appear.
        Show_Lov(Lov_Edit, "", True)
    End Sub

    ''' <summary>Opens Lov_Rows on the rows of Query (with its values as parameters); Insert ticks a row and Enter hands the ticked rows back.</summary>
    Private Sub Show_Rows_Lov(ByVal Query As String, ByVal Caption As String, ByVal Width As String, ByVal Key As String, ByVal ParamArray Values() As Object)
        ' The previous result is dropped, so the fill below starts a fresh table under the same
        ' name.
        Con.Remove_DataTable("DistItem_Rows_Lov", False)
        ' The values become @P0, @P1 and so on, in order. The offer query gets the start date and
        ' the STO query gets no value.
        Con.Fill_DataSet_Params(Query, "DistItem_Rows_Lov", Values)
        With Lov_Rows
            ' Placement and the handler are set up only on the first call, so later calls do not
            ' attach Lov_Rows_Selected a second time.
            If .Parent Is Nothing Then
                .Parent = Pan_Lov
                .Name = "Lov_Rows"
                .Left = 0
                .Top = 0
                .Width = Pan_Lov.ClientSize.Width
                .Height = Pan_Lov.ClientSize.Height
                .Return_By_Rows = True
                .Display_SearchFilter = True
                .SetTheme()
                AddHandler .Selected_ByRow, AddressOf Lov_Rows_Selected
            End If
            ' Every call gives the list a new view over the table just filled, so it never shows
            ' rows of the previous query.
            .Sql_DataView = New DataView(Con.Con_DataSet.Tables("DistItem_Rows_Lov"))
            .Column_Caption = Caption
            .Column_Width = Width
            ' The key column carries the multi-select ticks and the sort.
            .Column_MultiSelect = Key
            .Column_Sort = Key
            .DataTableName = "DistItem_Rows_Lov"
            ' Ticks from the previous opening are cleared.
            .Selected_Rows = ""
        End With
        ' Reload is True so the list shows the new view instead of the rows it held before.
        Show_Lov(Lov_Rows, "", True)
    End Sub

    Private Sub Lov_Rows_Selected(ByVal result As Object, ByVal Lov_Name As String, ByVal e As System.EventArgs)
        Try
            ' The list is closed and the screen restored before anything else, so this happens
            ' even when the result is Nothing.
            Pan_Lov.Visible = False
            Lov_Rows.Visible = False
            Show_Panel_ForLov()
            If result Is Nothing Then Exit Sub
            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Sto_Transport_Entry Then
                ' The ticked rows and the list's view are both passed on, so the receiver can read
                ' the other columns of each ticked row.
                Add_Sto_Details(result, Lov_Rows.Get_DataView)
            ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Dist_Item_Offer Then
                Fill_Dist_Offer_Ext_Item_Details(result, Lov_Rows.Get_DataView)
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Lov_Rows_Selected", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>Takes the row picked in one of the lists (sender is the list's grid) into the screen.</summary>
    Private Sub Lov_Selected(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim Grid As DataGridView = sender
            ' Both guards are needed: an empty grid or a grid without a current row gives no row
            ' to read.
            If Grid.RowCount = 0 OrElse Grid.CurrentRow Is Nothing Then Exit Sub
            Dim Row As Integer = Grid.CurrentRow.Index
            ' The list control is the grid's parent, and it is compared by reference against each
            ' Lov field to tell which list answered.
            Dim Lov As Object = Grid.Parent
            ' "&" turns a DBNull or Nothing cell into "", so Val and the text boxes never get a
            ' null.
            Dim Cell = Function(Column As String) Grid.Item(Column, Row).Value & ""

            If Lov Is Lov_Dist Then
                ' Each branch first closes its list with its cancel routine, so focus changes and
                ' fills work on the restored screen.
                Dist_Lov_Canceled()
                Fill_Dist_Data(Row, Lov_Dist.Get_DataView, Val(Cell("Dist_Code")))
            ElseIf Lov Is Lov_Item Then
                Item_Lov_Canceled()
                Dim Code As Integer = Val(Cell("Item_Code"))
                Select Case Prop_Tran_Type
                    Case ClsTransaction.Transaction.Nt_Dist_Vs_Item_Master : Fill_Item_Data(Row, Lov_Item.Get_DataView, Code)
                    Case ClsTransaction.Transaction.Nt_Item_Vs_Uom : Fill_Item_Uom_Data(Row, Lov_Item.Get_DataView, Code) : Txt_Uomname.Focus()
                    Case ClsTransaction.Transaction.Nt_Item_Vs_Kitchen_Note : Fill_Kitchen_Item_Data(Row, Lov_Item.Get_DataView, Code)
                    ' The commission screen passes the list grid itself, because the product is
                    ' written into the row that opened the list.
                    Case ClsTransaction.Transaction.Nt_Item_SalesMan_Commission : Fill_Salesman_Direct_Item(Grid, False)
                    Case Else
                        Txt_ItemName.Text = Cell("Item_Name")
                        Txt_ItemCode.Text = Code
                        If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Item_Vs_Schedule Then
                            Fill_Item_Schedule_Data()
                        ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Item_Vs_Tradable Then
                            Fill_Trade_Item_Exists(Code)
                        ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Item_Stock_Ledger Then
                            ' The stock ledger shows the item's selling price and MRP as amounts
                            ' with paise, then moves to Load.
                            Txt_Selling.Text = Format(Val(Cell("Item_selling")), Format_AmtWithPaise)
                            Txt_Mrp.Text = Format(Val(Cell("Item_Mrp")), Format_AmtWithPaise)
                            But_Load.Focus()
                        ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Dist_Item_Offer Then
                            Txt_Mrp.Text = Format(Val(Cell("Item_Mrp")), Format_AmtWithPaise)
                            Txt_Mrp.Focus()
                        End If
                End Select
            ElseIf Lov Is Lov_Uom Then
                Uom_Lov_Cancelled()
                Txt_Uomname.Text = Cell("Uom_Name")
                Txt_Uomcode.Text = Cell("Uom_code")
                Fill_Uom_Exists()
                Txt_Qty.Focus()
            ElseIf Lov Is Lov_Commission Then
                Commission_Lov_cancelled()
                Fill_Edit_Variant_Details(Val(Cell("Scom_No")))
            ElseIf Lov Is Lov_Kitchen Then
                Kitchennote_Lov_cancelled()
                Txt_KitchenNote.Text = Cell("Kn_Name")
                Txt_Kitchenkode.Text = Cell("Kn_code")
                Fill_KitchenNote_Item_List()
                Txt_ItemName.Focus()
            ElseIf Lov Is Lov_Production Then
                ' The production list shares the unit boxes and their cancel routine. Txt_Uomname,
                ' Txt_Uomcode and Txt_Qty hold the recipe name, code and a starting quantity,
                ' which Add_Production_Recipe reads.
                Uom_Lov_Cancelled()
                Txt_Uomname.Text = Cell("Fr_Name")
                Txt_Uomcode.Text = Cell("Fr_code")
                Txt_Qty.Text = Cell("Fr_Qty")
                Txt_Qty.Focus()
            ElseIf Lov Is Lov_Edit Then
                Production_Edit_Lov_cancelled()
                ' Edit is set before the fill, so the next save replaces the stored rows instead
                ' of taking a new number.
                Action_Type = "Edit"
                If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Production_Plan Then
                    ' The same list serves the plan and the STO register, and in both the number
                    ' comes from its Prd_Plan_No column.
                    Fill_Production_Plan(Val(Cell("Prd_Plan_No")))
                Else
                    ' The grid is emptied before the register entry is loaded into it.
                    Clear_Grid()
                    Fill_Edit_Sto_Entry_Details(Val(Cell("Prd_Plan_No")))
                End If
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Lov_Selected", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

#Region "Distributor vs Item"
    ''' <summary>Deletes the ticked items from the distributor's list (or, in the kitchen note screen, from the note).</summary>
    Private Sub Remove_List()
        Try
            ' Only a Yes answer goes on to the deletes.
            If Bp_Confirm("Do you want to remove the selected items ?", "Remove", MessageBoxIcon.Question, 2, "&Yes", "&No") = MsgBoxResult.No Then Exit Sub
            With Dgv_Item
                ' Every ticked row is deleted with its own statement and no transaction. So an
                ' error part-way leaves the earlier deletes in place, and the reload below does
                ' not run.
                For Row As Integer = 0 To .RowCount - 1
                    If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Item_Vs_Kitchen_Note Then
                        ' In the kitchen note screen the note code in the text box and the row's
                        ' hidden item code form the key.
                        If Is_Selected(FlexKit_Item_Select, Row) Then Con.Execute_Params("Delete From Mast_Item_Kitchen_Notes Where Kn_Code = @P0 and Kn_Item_code = @P1", Val(Txt_Kitchenkode.Text), Val(.Item(FlexKit_Item_code, Row).Value & ""))
                    ElseIf Is_Selected(FlexDistItem_Select, Row) Then
                        Con.Execute_Params("Delete From Mast_Dist_Item_Dtl Where DistItem_Dist_Code = @P0 and DistItem_Item_Code = @P1", Val(Txt_DistCode.Text), Val(.Item(FlexDistItem_Item_Code, Row).Value & ""))
                    End If
                Next
            End With
            ' The list is read again from the tables, so the grid shows what is really left.
            If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Item_Vs_Kitchen_Note Then
                Fill_KitchenNote_Item_List()
            Else
                Fill_Dist_Data(0, Nothing, Val(Txt_DistCode.Text), True)
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Remove_List", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the ticked items of the shown distributor to the distributor picked in the list,
    ''' with their rates; an item the other distributor already has is only removed here.
    ''' </summary>
    Private Sub Transfer_List(ByVal RowCount As Integer, ByVal Lov_Dv As DataView, ByVal Code As Int32)
        Dim Error_Found As String
        Try
            ' A Code of 0 means the target comes from the picked row of the list's view. Otherwise
            ' the caller passes the code directly.
            If Code = 0 Then Code = Val(Lov_Dv.Item(RowCount)("Dist_Code").ToString)
            ' Moving items onto the same distributor would only delete them, so that case returns
            ' before any question.
            If Code = Val(Txt_DistCode.Text) Then Exit Sub
            ' The target distributor's name is looked up and shown in bold in the question.
            If Bp_Confirm("Do you want to transfer the selected items to " & vbLf & "<B>" & Con.GetValue_Params("Select Dist_Name From Mast_Distributor Where Dist_Code = @P0", Code) & "</B>", "Transfer", MessageBoxIcon.Question, 2, "&Yes", "&No") = MsgBoxResult.No Then Exit Sub
            With Dgv_Item
                For Row As Integer = 0 To .RowCount - 1
                    If Not Is_Selected(FlexDistItem_Select, Row) Then Continue For
                    ' The item is inserted only when the target has no row for it. For example, if
                    ' the target already lists the item, its own rates stay and nothing is copied.
                    If Val(Con.GetValue_Params("Select count(*) From Mast_Dist_Item_Dtl Where DistItem_Dist_Code = @P0 and DistItem_Item_Code = @P1", Code, Val(.Item(FlexDistItem_Item_Code, Row).Value & "")) & "") = 0 Then
                        Cls_DistItem.Purc_Head_Dist_Code = Code
                        ' Purchase number and quantities are 0, so the row carries only the rates
                        ' copied from the grid and not a purchase.
                        Cls_DistItem.Purc_Head_No = 0
                        Cls_DistItem.Purc_Dtl_Item_Code = Val(.Item(FlexDistItem_Item_Code, Row).Value & "")
                        Cls_DistItem.Purc_Dtl_Recd_Qty = 0
                        Cls_DistItem.Purc_Dtl_Free_Qty = 0
                        Cls_DistItem.Purc_Dtl_Item_Disc_Perc = Val(.Item(FlexDistItem_Dis_Perc, Row).Value & "")
                        Cls_DistItem.Purc_Dtl_Item_Disc2_Perc = 0
                        Cls_DistItem.Purc_Dtl_Vat_Perc = Val(.Item(FlexDistItem_Tax_Perc, Row).Value & "")
                        Cls_DistItem.Purc_Dtl_ROI = Val(.Item(FlexDistItem_ROI_Perc, Row).Value & "")
                        Cls_DistItem.Purc_Dtl_TOT_Perc = Val(.Item(FlexDistItem_TOT_Perc, Row).Value & "")
                        Cls_DistItem.Purc_Dtl_Tran_Id = 0
                        Cls_DistItem.Purc_Dtl_Cost = Val(.Item(FlexDistItem_Net_Cost, Row).Value & "")
                        Cls_DistItem.Purc_Dtl_Selling = Val(.Item(FlexDistItem_Selling, Row).Value & "")
                        Cls_DistItem.Purc_Dtl_Mrp = Val(.Item(FlexDistItem_Mrp, Row).Value & "")
                        Cls_DistItem.Purc_Dtl_Department = .Item(FlexDistItem_Department, Row).Value & ""
                        Error_Found = Cls_DistItem.Insert_Dist_Item_Dtl(Con)
                        ' An insert error is thrown to the Catch below, which stops the loop. Rows
                        ' already moved stay moved.
                        If Error_Found <> String.Empty Then Throw New Exception(Error_Found)
                    End If
                    ' Every ticked row is removed from the shown distributor, whether or not it
                    ' was inserted at the target.
                    Con.Execute_Params("Delete From Mast_Dist_Item_Dtl Where DistItem_Dist_Code = @P0 and DistItem_Item_Code = @P1", Val(Txt_DistCode.Text), Val(.Item(FlexDistItem_Item_Code, Row).Value & ""))
                Next
            End With
            ' The source distributor's list is reloaded, so the moved items disappear from it.
            Fill_Dist_Data(0, Nothing, Val(Txt_DistCode.Text), True)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Transfer_List", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>Lists the bank accounts stored for the distributor.</summary>
    Private Sub Fill_Distributor_account_Details(ByVal Dist_Code As Long)
        Try
            Con.Remove_DataTable("Dist_Acc_Dtl", False)
            Con.Fill_DataSet_Params("Select Acc_Bank_Name, Acc_No, Acc_Ifsc_Code, Acc_Branch From Mast_Dist_Acc_Dtl with (nolock) Where Acc_Dist_Code = @P0 and Acc_Status = 1", "Dist_Acc_Dtl", Dist_Code)
            ' No filter or sort is given, so rows keep the order in which they were read.
            Dim Dv As New DataView(Con.Con_DataSet.Tables("Dist_Acc_Dtl"), "", "", DataViewRowState.CurrentRows)
            With Dgv_Item
                .Rows.Clear()
                ' RowCount creates every row at once, and the loop then fills them by index. For
                ' two accounts, rows 0 and 1 get Sno 1 and 2.
                .RowCount = Dv.Count
                For Row As Integer = 0 To Dv.Count - 1
                    .Item(FlexAcc_Sno, Row).Value = Row + 1
                    .Item(FlexAcc_Bank_Name, Row).Value = Dv(Row)("Acc_Bank_Name") & ""
                    .Item(FlexAcc_Account_No, Row).Value = Dv(Row)("Acc_No") & ""
                    .Item(FlexAcc_Ifsc_Code, Row).Value = Dv(Row)("Acc_Ifsc_Code") & ""
                    .Item(FlexAcc_Branch, Row).Value = Dv(Row)("Acc_Branch") & ""
                Next
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Distributor_account_Details", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

#Region "Item vs Uom, Schedule, Kitchen Note"
    Private Function Validate_Item_Uom() As Boolean
        If Val(Txt_ItemCode.Text) = 0 Then
            Bp_Confirm("Please select the Product", "Item Vs Uom", MessageBoxIcon.Information)
            Txt_ItemName.Focus()
            Return False
        End If
        If Val(Txt_Uomcode.Text) = 0 Then
            Bp_Confirm("Please select the Uom", "Item Vs Uom", MessageBoxIcon.Information)
            Txt_Uomname.Focus()
            Return False
        End If
        ' Zero, negative and non-numeric quantities are all refused, since Val of text such as
        ' "abc" is 0.
        If Val(Txt_Qty.Text) <= 0 Then
            Bp_Confirm("Conversion Qty Can't be empty", "Item Vs Uom", MessageBoxIcon.Information)
            Txt_Qty.Focus()
            Return False
        End If
        Return True
    End Function

    ''' <summary>Stores the conversion quantity of the unit for the item: a new row, or the quantity of the row Fill_Uom_Exists found.</summary>
    Private Function Update_Data_Itemvs_Uom() As Boolean
        Try
            If Action_Type = "Edit" Then
                ' In edit only the quantity changes, and the item and unit codes pick the row.
                Con.Execute_Params("Update Mast_Item_Uom Set Item_Uom_Qty = @P0 Where Item_Code = @P1 and Item_Uom_Code = @P2", Val(Txt_Qty.Text), Val(Txt_ItemCode.Text), Val(Txt_Uomcode.Text))
            Else
                Con.Execute_Params("Insert Into Mast_Item_Uom (Item_Code, Item_Uom_Code, Item_Uom_Qty) Values (@P0, @P1, @P2)", Val(Txt_ItemCode.Text), Val(Txt_Uomcode.Text), Val(Txt_Qty.Text))
            End If
            Bp_Confirm("Data Updated Successfully", "Item Vs Uom", MessageBoxIcon.Information)
            Return True
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Update_Data_Itemvs_Uom", ex, "", MsgBoxStyle.Critical)
            ' False tells the caller the save failed, so the entry can stay on screen.
            Return False
        End Try
    End Function

    Private Sub Remove_Item_Uom()
        Try
            If Bp_Confirm("Do you want to remove the selected Uom ?", "Remove", MessageBoxIcon.Question, 2, "&Yes", "&No") = MsgBoxResult.No Then Exit Sub
            With Dgv_Item
                For Row As Integer = 0 To .RowCount - 1
                    ' Both codes come from the row's hidden columns, so a row is deleted by its
                    ' own item and unit.
                    If Is_Selected(FlexUomItem_Select, Row) Then Con.Execute_Params("Delete From Mast_Item_Uom Where Item_Code = @P0 and Item_Uom_Code = @P1", Val(.Item(FlexUomItem_code, Row).Value & ""), Val(.Item(FlexUomItem_Uom_code, Row).Value & ""))
                Next
            End With
            ' The grid is reloaded from the table after the deletes.
            Fill_Uom_Data()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Remove_Item_Uom", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Function Validate_Item_schedlue() As Boolean
        ' The grid rows come from Fill_Item_Schedule_Data after an item is picked, so an empty
        ' grid means there is nothing to save.
        If Val(Txt_ItemCode.Text) = 0 Or Dgv_Item.RowCount = 0 Then
            Bp_Confirm("Please select the Product", "Item Vs Schedule", MessageBoxIcon.Information)
            Txt_ItemName.Focus()
            Return False
        End If
        Return True
    End Function

    ''' <summary>Writes the schedules, stock limits and department of the grid's item, updating its schedule row or adding one.</summary>
    Private Function Update_Data_Item_Vs_Schedule() As Boolean
        Try
            With Dgv_Item
                For Row As Integer = 0 To .RowCount - 1
                    ' The array is in @P0..@P7 order and feeds either statement. Schedules, stock
                    ' limits and department are kept as cell text, not passed through Val.
                    Dim Values() As Object = {Val(.Item(FlexSch_Item_code, Row).Value & ""), .Item(FlexSch_Sch1, Row).Value & "", .Item(FlexSch_Sch2, Row).Value & "",
                        .Item(FlexSch_Sch3, Row).Value & "", .Item(FlexSch_Sch4, Row).Value & "", .Item(FlexSch_Item_Minstk, Row).Value & "",
                        .Item(FlexSch_Item_MaxStk, Row).Value & "", .Item(FlexSch_Item_Dept, Row).Value & ""}
                    ' An existing schedule row for the item is updated; otherwise one is inserted,
                    ' so each item keeps a single row.
                    If Val(Con.GetValue_Params("Select count(*) From Mast_Schedule_Item_Dtl Where SchItem_Item_Code = @P0", Values(0)) & "") > 0 Then
                        Sql = "Update Mast_Schedule_Item_Dtl Set SchItem_sch1 = @P1, SchItem_sch2 = @P2, SchItem_sch3 = @P3, SchItem_sch4 = @P4, SchItem_min_stk = @P5,"
                        Sql &= " SchItem_Max_Stk = @P6, Sch_Dept = @P7, SchItem_LastUpdt_Time = getdate() Where SchItem_Item_Code = @P0"
                    Else
                        Sql = "Insert Into Mast_Schedule_Item_Dtl (SchItem_Item_Code, SchItem_sch1, SchItem_sch2, SchItem_sch3, SchItem_sch4, SchItem_min_stk, SchItem_Max_Stk, Sch_Dept, SchItem_LastUpdt_Time)"
                        Sql &= " Values (@P0, @P1, @P2, @P3, @P4, @P5, @P6, @P7, getdate())"
                    End If
                    Con.Execute_Params(Sql, Values)
                Next
            End With
            Bp_Confirm("Data Updated Successfully", "Item Vs Schedule", MessageBoxIcon.Information)
            Return True
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Update_Data_Item_Vs_Schedule", ex, "", MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

    ''' <summary>Links the item in Txt_ItemCode to the kitchen note in Txt_Kitchenkode; returns the error text, or empty.</summary>
    Private Function Insert_Kitchen_Note_vs_Item() As String
        Try
            Con.Execute_Params("Insert Into Mast_Item_Kitchen_Notes (Kn_Code, Kn_Item_code) Values (@P0, @P1)", Val(Txt_Kitchenkode.Text), Val(Txt_ItemCode.Text))
            Return ""
        Catch ex As Exception
            ' The error text is returned instead of being shown, so the caller decides how to
            ' report it.
            Return ex.Message
        End Try
    End Function
#End Region

#Region "Salesman Commission"
    Private Function Validate_Variant() As Boolean
        Dim Items As Integer = 0
        With Dgv_Item
            For Row As Integer = 0 To .RowCount - 1
                ' Blank rows and the placeholder row are not counted, which is the same rule the
                ' save uses to skip rows.
                If Not .Rows(Row).IsNewRow AndAlso Val(.Item(FlexSman_Item_code, Row).Value & "") <> 0 Then Items += 1
            Next
        End With
        If Items = 0 Then
            Bp_Confirm("Please add the Products", "Salesman Commission", MessageBoxIcon.Information)
            Dgv_Item.Focus()
            Return False
        End If
        ' Equal dates are allowed, which makes a one-day commission.
        If DtpTodt.Value.Date < DtpFrmdt.Value.Date Then
            Bp_Confirm("To Date must not be before From Date", "Salesman Commission", MessageBoxIcon.Information)
            DtpTodt.Focus()
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Saves the grid as one commission (Scom_No): a new number, or in edit the number that was
    ''' loaded, whose rows are replaced.
    ''' </summary>
    Private Function Update_Data_Item_Variant() As Boolean
        Dim Scom_No As Long
        Try
            ' The delete and all the inserts share one transaction. A failure rolls back to the
            ' old rows of an edited commission.
            Con.Open()
            Con.BeginTransaction()
            If Action_Type = "Edit" Then
                Scom_No = Scomcode
                Con.Execute_Params("Delete From Mast_Item_vs_SalesCom Where Scom_No = @P0", Scom_No)
            Else
                ' A new commission takes the highest number plus one: with 41 as the highest it
                ' gets 42, and in an empty table it gets 1.
                Scom_No = Val(Con.GetValue("Select isnull(max(Scom_No), 0) + 1 From Mast_Item_vs_SalesCom") & "")
            End If
            Sql = "Insert Into Mast_Item_vs_SalesCom (Scom_No, Scom_FrmDate, Scom_Todate, Scom_Status, Scom_Code, Scom_Batch_code, Scom_Type, Scom_Value)"
            Sql &= " Values (@P0, @P1, @P2, @P3, @P4, @P5, @P6, @P7)"
            With Dgv_Item
                For Row As Integer = 0 To .RowCount - 1
                    ' Rows without an item code are skipped, as in Validate_Variant.
                    If .Rows(Row).IsNewRow OrElse Val(.Item(FlexSman_Item_code, Row).Value & "") = 0 Then Continue For
                    ' Every row shares the header dates and the active flag, stored as 1 when
                    ' ChkActive is ticked and 0 when not.
                    Con.Execute_Params(Sql, Scom_No, DtpFrmdt.Value.Date, DtpTodt.Value.Date, If(ChkActive.Checked, 1, 0), Val(.Item(FlexSman_Item_code, Row).Value & ""),
                        Val(.Item(FlexSman_Batch_code, Row).Value & ""), Val(.Item(FlexSman_Comm_Type, Row).Value & ""), Val(.Item(FlexSman_Comm_Values, Row).Value & ""))
                Next
            End With
            Con.CommitTransaction()
            Con.Close()
            Bp_Confirm("Commission No : " & Scom_No & " Updated Successfully", "Salesman Commission", MessageBoxIcon.Information)
            Return True
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Update_Data_Item_Variant", ex, "", MsgBoxStyle.Critical)
            ' Rollback comes before Close, so no part of the commission stays saved.
            Con.RollBack()
            Con.Close()
            Return False
        End Try
    End Function
#End Region

#Region "Production Plan"
    ''' <summary>Puts the recipe and planned quantity into the grid, or changes the quantity of a recipe already there.</summary>
    Private Sub Add_Production_Recipe()
        With Dgv_Item
            Dim Row As Integer = -1
            ' The whole grid is scanned and the last match wins. Row stays -1 when the recipe is
            ' not yet listed.
            For R As Integer = 0 To .RowCount - 1
                If Val(.Item(FlexPd_RecipeCode, R).Value & "") = Val(Txt_Uomcode.Text) Then Row = R
            Next
            If Row < 0 Then
                ' Rows.Add returns the index of the new row, which is then filled.
                Row = .Rows.Add()
                .Item(FlexPd_Sno, Row).Value = Row + 1
                .Item(FlexPd_RecipeCode, Row).Value = Val(Txt_Uomcode.Text)
                .Item(FlexPd_RecipeName, Row).Value = Txt_Uomname.Text
                ' The plan number comes from Txt_ItemName, which holds it in this mode. For a new
                ' plan Val gives 0.
                .Item(FlexPd_Plan_No, Row).Value = Val(Txt_ItemName.Text)
            End If
            ' The quantity replaces the old one instead of adding to it: a listed recipe with 10
            ' that gets 4 ends with 4.
            .Item(FlexPd_RecipeQty, Row).Value = Val(Txt_Qty.Text)
        End With
        Txt_Uomname.Text = "" : Txt_Qty.Text = ""
        Txt_Uomname.Focus()
    End Sub

    Private Sub Remove_Production_Recipe()
        Try
            With Dgv_Item
                ' Rows are walked backward, so removing one does not shift rows still to be
                ' checked. With rows 1 and 2 ticked, 2 goes first and row 1 keeps its index.
                For Row As Integer = .RowCount - 1 To 0 Step -1
                    If Is_Selected(FlexPd_Recipe_select, Row) Then .Rows.RemoveAt(Row)
                Next
                ' Serial numbers are rewritten so they run 1..n again after the gaps.
                For Row As Integer = 0 To .RowCount - 1
                    .Item(FlexPd_Sno, Row).Value = Row + 1
                Next
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Remove_Production_Recipe", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>Loads an open plan (status 1) for editing.</summary>
    Private Sub Fill_Production_Plan(ByVal Plan_No As Long)
        Try
            Con.Remove_DataTable("Production_Plan_Dtl", False)
            Con.Fill_DataSet_Params("Select Prd_Plan_No, Prd_Plan_Date, Prd_Plan_Item_code, Item_Name, Prd_Plan_Qty From Tran_Production_Plan_Dtl with (nolock) Inner Join Mast_Item On Item_Code = Prd_Plan_Item_code Where Prd_Plan_No = @P0 and Prd_Plan_Status = 1", "Production_Plan_Dtl", Plan_No)
            Dim Dv As New DataView(Con.Con_DataSet.Tables("Production_Plan_Dtl"), "", "", DataViewRowState.CurrentRows)
            Clear_Grid()
            ' When nothing open is found, the grid stays empty and the text boxes keep their
            ' values.
            If Dv.Count = 0 Then Exit Sub
            ' The plan number goes into Txt_ItemName, where the save reads it back in edit.
            Txt_ItemName.Text = Plan_No
            ' The plan date is taken from the first row, since every row of a plan is saved with
            ' the same date.
            Txt_PlanDate.Value = CDate(Dv(0)("Prd_Plan_Date"))
            With Dgv_Item
                .RowCount = Dv.Count
                For Row As Integer = 0 To Dv.Count - 1
                    .Item(FlexPd_Sno, Row).Value = Row + 1
                    .Item(FlexPd_RecipeCode, Row).Value = Val(Dv(Row)("Prd_Plan_Item_code") & "")
                    .Item(FlexPd_RecipeName, Row).Value = Dv(Row)("Item_Name") & ""
                    .Item(FlexPd_RecipeQty, Row).Value = Val(Dv(Row)("Prd_Plan_Qty") & "")
                    .Item(FlexPd_Plan_No, Row).Value = Plan_No
                Next
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Production_Plan", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>Saves the grid as one plan: a new plan number, or in edit the loaded plan whose open rows are replaced.</summary>
    Private Function Update_Data_Production_Plan() As Boolean
        Dim Plan_No As Long
        Dim Error_Found As String
        Try
            ' An empty grid is refused before the connection is opened.
            If Dgv_Item.RowCount = 0 Then
                Bp_Confirm("Please add the Recipes", "Production Plan", MessageBoxIcon.Information)
                Return False
            End If
            Con.Open()
            Con.BeginTransaction()
            If Action_Type = "Edit" Then
                Plan_No = Val(Txt_ItemName.Text)
                ' Only open rows (status 1) of the plan are deleted and written again.
                Con.Execute_Params("Delete From Tran_Production_Plan_Dtl Where Prd_Plan_No = @P0 and Prd_Plan_Status = 1", Plan_No)
            Else
                ' A new plan takes the highest number plus one, so an empty table gives plan 1.
                Plan_No = Val(Con.GetValue("Select isnull(max(Prd_Plan_No), 0) + 1 From Tran_Production_Plan_Dtl") & "")
            End If
            With Dgv_Item
                For Row As Integer = 0 To .RowCount - 1
                    ' Every row gets the same plan number, date, user and till.
                    Cls_Recipe.Prod_PlanNo = Plan_No
                    Cls_Recipe.RecipeCode = Val(.Item(FlexPd_RecipeCode, Row).Value & "")
                    Cls_Recipe.Prod_PlanQty = Val(.Item(FlexPd_RecipeQty, Row).Value & "")
                    Cls_Recipe.Prod_PlanDate = Txt_PlanDate.Value.Date
                    Cls_Recipe.Bom_Userid = Login_Id
                    Cls_Recipe.Bom_CtrCode = Till_Name
                    Error_Found = Cls_Recipe.Insert_Production_Plan_Dtl(Con)
                    ' An insert error is thrown, which rolls back the whole plan including the
                    ' delete of an edited plan.
                    If Error_Found <> String.Empty Then Throw New Exception(Error_Found)
                Next
            End With
            Con.CommitTransaction()
            Con.Close()
            Bp_Confirm("Please Note down the Production Plan No : " & Plan_No, "Production Plan", MessageBoxIcon.Information)
            Return True
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Update_Data_Production_Plan", ex, "", MsgBoxStyle.Critical)
            Con.RollBack()
            Con.Close()
            Return False
        End Try
    End Function
#End Region

#Region "STO Veichle Register, Stock Ledger"
    Private Function Validate_Sto_Veichle_Register() As Boolean
        ' SelectedIndex -1 means no driver has been chosen.
        If CmbDriver.SelectedIndex < 0 Then
            Bp_Confirm("Please select the Driver", "Sto Veichle Register", MessageBoxIcon.Information)
            CmbDriver.Focus()
            Return False
        End If
        If Trim(Txt_Veichle.Text) = "" Then
            Bp_Confirm("Veichle No Can't be empty", "Sto Veichle Register", MessageBoxIcon.Information)
            Txt_Veichle.Focus()
            Return False
        End If
        If Dgv_Item.RowCount = 0 Then
            Bp_Confirm("Please select the STO", "Sto Veichle Register", MessageBoxIcon.Information)
            ButSto.Focus()
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' The stock ledger of the item between the two dates (Sp_Tmp_Item_Stock_Ledger, as the item
    ''' analysis runs it): an opening row, one row per movement with its running stock, a closing row.
    ''' </summary>
    Private Sub Fill_Item_Stock_Ledger()
        Try
            ' The procedure fills the shared Tmp_Report_Stock_Ledger; this till reads its own copy of it, taken in the same batch.
            Con.Execute("IF Exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo.TmpRep_" & Till_Name & "_Item_Led') and [Type] = 'U') Drop Table TmpRep_" & Till_Name & "_Item_Led")
            ' The procedure and the copy run in one batch. The dates and item code are passed as
            ' @P0..@P2.
            Con.Execute_Params("Exec Sp_Tmp_Item_Stock_Ledger @P0, @P1, @P2 Select * into TmpRep_" & Till_Name & "_Item_Led from Tmp_Report_Stock_Ledger", DtpFrmdt.Value.Date, DtpTodt.Value.Date, Val(Txt_ItemCode.Text))
            ' Movements before the start date for this company and location are summed as the
            ' opening stock. The running total below adds each quantity with its own sign in the
            ' same way.
            Dim Opening As Double = Val(Con.GetValue_Params("Select isnull(sum(Stkled_Qty), 0) From Tran_Stock_Ledger with (nolock) Where Stkled_Tran_Dt < @P0 and Stkled_Item_Code = @P1 and Stkled_Comp = @P2 and Stkled_Loca = @P3", DtpFrmdt.Value.Date, Val(Txt_ItemCode.Text), Multiple_Company_Code, Multiple_Location_Code) & "")
            Con.Remove_DataTable("Item_Stock_Ledger", False)
            Con.Fill_DataSet_Params("Select Sno, Stkled_Tran_Dt, Bill_time, Tran_Ref_Desc, Stkled_Qty, Ctr_code, User_Id From TmpRep_" & Till_Name & "_Item_Led Where Stkled_Comp = @P0 and Stkled_Loca = @P1", "Item_Stock_Ledger", Multiple_Company_Code, Multiple_Location_Code)
            ' The rows are sorted by Sno, which is the order the running stock is built in.
            Dim Dv As New DataView(Con.Con_DataSet.Tables("Item_Stock_Ledger"), "", "Sno", DataViewRowState.CurrentRows)
            With Dgv_Item
                .Rows.Clear()
                ' Two extra rows hold the opening and the closing. With three movements the grid
                ' has five rows: 0 opening, 1–3 movements, 4 closing.
                .RowCount = Dv.Count + 2
                .Item(FlexItemStk_Sno, 0).Value = 1
                .Item(FlexItemStk_Type, 0).Value = "Opening Stock"
                .Item(FlexItemStk_CloQty, 0).Value = Opening
                For Row As Integer = 1 To Dv.Count
                    .Item(FlexItemStk_Sno, Row).Value = Row + 1
                    .Item(FlexItemStk_TranDt, Row).Value = Format(Dv(Row - 1)("Stkled_Tran_Dt"), "dd/MM/yyyy")
                    .Item(FlexItemStk_Time, Row).Value = Dv(Row - 1)("Bill_time") & ""
                    .Item(FlexItemStk_Type, Row).Value = Dv(Row - 1)("Tran_Ref_Desc") & ""
                    .Item(FlexItemStk_TransQty, Row).Value = Val(Dv(Row - 1)("Stkled_Qty") & "")
                    ' The running stock is the previous row's stock plus this movement. With an
                    ' opening of 10 and movements of +5 and -3, rows show 15 and then 12.
                    .Item(FlexItemStk_CloQty, Row).Value = Val(.Item(FlexItemStk_CloQty, Row - 1).Value & "") + Val(Dv(Row - 1)("Stkled_Qty") & "")
                    .Item(FlexItemStk_Desc, Row).Value = Dv(Row - 1)("Ctr_code") & " / " & Dv(Row - 1)("User_Id")
                Next
                .Item(FlexItemStk_Sno, Dv.Count + 1).Value = Dv.Count + 2
                .Item(FlexItemStk_Type, Dv.Count + 1).Value = "Closing Stock"
                ' Closing copies the last running stock. With no movements, row 0 (the opening) is
                ' the one copied, so closing equals opening.
                .Item(FlexItemStk_CloQty, Dv.Count + 1).Value = .Item(FlexItemStk_CloQty, Dv.Count).Value
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Item_Stock_Ledger", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

End Class
