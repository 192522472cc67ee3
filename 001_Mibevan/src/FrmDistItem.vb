' Declares the state of a Windows Forms screen: a header button and function-key buttons,
' report-filter objects, panels, text boxes, lookup lists, grids, a chart and Excel objects, plus
' strings that name the grid columns of each listing the screen can show. Controls declared with
' New are created when each form instance is constructed, so every instance gets its own set.
' Fields without an initializer, such as the data views, the data table, the transaction type, the
' column names and the Excel objects, start as Nothing or zero until the form's methods assign
' them. The Imports bring in SQL client access, the custom panel and number libraries, and the
' charting namespaces these declarations use.
Imports System.Data.SqlClient
Imports Bp_Panel
Imports ZendeNo
Imports System.Windows.Forms.DataVisualization
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Math

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FrmDistItem
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Conventional designer container for disposable components; it is only declared here, so it
    ''' stays Nothing until something assigns it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods bind to this header button's events with Handles clauses; assigning
    ''' a new instance to the field moves those handlers to the new object.
    ''' </summary>
    Friend WithEvents Lblformhead As CButtonLib.CButton
    ''' <summary>
    ''' The Type key plus FuncKey_1 to FuncKey_12 form the function-key row, which is twelve
    ''' numbered buttons and one more; all are WithEvents so each can have its own Handles-bound
    ''' click handler.
    ''' </summary>
    Friend WithEvents FuncKey_Type As System.Windows.Forms.Button
    Friend WithEvents FuncKey_7 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_8 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_9 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_10 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_11 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_12 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_1 As System.Windows.Forms.Button
    ''' <summary>
    ''' Panel that groups the function-key buttons; it is declared among them, not before them,
    ''' which has no effect on creation order.
    ''' </summary>
    Friend WithEvents GrpFuncKey As System.Windows.Forms.Panel
    Friend WithEvents FuncKey_2 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_3 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_4 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_5 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_6 As System.Windows.Forms.Button

#Region "Property Lists"
    ''' <summary>
    ''' Filter panel, separate from the top, fill and bottom panels declared under Form Property.
    ''' </summary>
    Private Pan_Filter As New Bp_Panel.Bp_Panel
    ''' <summary>
    ''' One Cls_Report_Filter per filter dimension (product type through distributor), each created
    ''' with the form so a filter can be read without a null check.
    ''' </summary>
    Dim MapFilt_Prod_Type As New Cls_Report_Filter
    Dim MapFilt_MFR As New Cls_Report_Filter
    Dim MapFilt_Brand As New Cls_Report_Filter
    Dim MapFilt_Major As New Cls_Report_Filter
    Dim MapFilt_Minor As New Cls_Report_Filter
    Dim MapFilt_Inter As New Cls_Report_Filter
    Dim MapFilt_Floor As New Cls_Report_Filter
    Dim MapFilt_Dist As New Cls_Report_Filter
    ''' <summary>
    ''' Transaction kind as an enum value; with no initializer it starts at the enum's zero value
    ''' until assigned.
    ''' </summary>
    Dim Prop_Tran_Type As ClsTransaction.Transaction
    ''' <summary>
    ''' The three Integer properties below start at 0 and the item name starts as Nothing, so code
    ''' reading them before assignment sees those defaults.
    ''' </summary>
    Dim Prop_Multiple_Company_Code As Integer
    Dim Prop_Multiple_Location_Code As Integer
    Dim Prop_Item_code As Integer
    Dim Prop_Item_Name As String

    ''' <summary>
    ''' Screen identifier; an Integer, so it is 0 until set.
    ''' </summary>
    Dim ScreenCode As Integer
    ''' <summary>
    ''' Typed As Object, so any value can be stored and members are reached through late binding.
    ''' </summary>
    Dim Obj_Bfr_Lov As Object
    ''' <summary>
    ''' Purchase and recipe helpers are declared without New and stay Nothing until created, so
    ''' using them earlier would raise a null reference.
    ''' </summary>
    Dim Cls_DistItem As Cls_Tran_Purchase
    Dim Cls_Recipe As Cls_Recipe_Management
    Dim Action_Type As String
    Dim Scomcode As Integer
    ''' <summary>
    ''' Field-name strings and the data view used to feed the chart; they start as Nothing.
    ''' </summary>
    Dim chart_Filed_Name As String
    Dim Chart_Graphe_Filed As String
    Dim Chart_Dataview As DataView
#End Region

#Region "Form Property"
    ''' <summary>
    ''' Integer setting, 0 until assigned.
    ''' </summary>
    Dim Cfg_Dist_offer_Day As Integer
    ''' <summary>
    ''' The top, fill and bottom panels and the lookup panel are created with the form but are
    ''' placed nowhere by these declarations.
    ''' </summary>
    Dim Pan_Top As New Bp_Panel.Bp_Panel
    Dim Pan_Fill As New Bp_Panel.Bp_Panel
    Dim Pan_Bot As New Bp_Panel.Bp_Panel
    Dim Pan_Lov As New System.Windows.Forms.Panel
    Dim Lbl_Dist As New System.Windows.Forms.Label
    Dim Txt_DistCode As New Bp_TextBox
    Dim Txt_DistName As New Bp_TextBox
    Dim Lbl_Item As New System.Windows.Forms.Label
    Dim Txt_ItemCode As New Bp_TextBox
    Dim Txt_ItemName As New Bp_TextBox
    Dim Lbl_Cash_Dis_Perc As New System.Windows.Forms.Label
    ''' <summary>
    ''' Txt_Cash_Dis_Perc and Txt_Tot_Perc are Labels despite the prefix, so they display values and
    ''' take no typed input.
    ''' </summary>
    Dim Txt_Cash_Dis_Perc As New System.Windows.Forms.Label
    Dim Lbl_Tot_Perc As New System.Windows.Forms.Label
    Dim Txt_Tot_Perc As New System.Windows.Forms.Label
    ''' <summary>
    ''' Declared with the short Label type name, which resolves to System.Windows.Forms.Label
    ''' through the project's imports.
    ''' </summary>
    Dim Txt_Tot_Percon As New Label
    Dim LblComValid As New System.Windows.Forms.Label
    Dim LblComHead As New System.Windows.Forms.Label
    Dim LblFrmDate As New System.Windows.Forms.Label
    Dim LblToDate As New System.Windows.Forms.Label
    Dim LblComType As New System.Windows.Forms.Label
    Dim LblComValues As New System.Windows.Forms.Label
    Dim LblActive As New System.Windows.Forms.Label
    Dim DtpFrmdt As New System.Windows.Forms.DateTimePicker
    Dim DtpTodt As New System.Windows.Forms.DateTimePicker
    Dim CmbComType As New System.Windows.Forms.ComboBox
    Dim TxtCmbValues As New Bp_TextBox
    Dim ChkActive As New System.Windows.Forms.CheckBox
    Dim LblDetail As New System.Windows.Forms.Label
    Dim ChkDetail As New System.Windows.Forms.CheckBox
    Dim CmdFilter As New System.Windows.Forms.Button
    Dim Lbl_Acc As New Label
    Dim Pnl_Acc As New Bp_Panel.Bp_Panel
    Dim Lbl_Bankname As New Label
    Dim Lbl_Account_No As New Label
    Dim Lbl_Ifsc_Code As New Label
    Dim Lbl_Branch As New Label
    Dim Txt_Bank As New Bp_TextBox
    ''' <summary>
    ''' The combo box and the text box beside it both hold a bank value, so code filling one does
    ''' not change the other.
    ''' </summary>
    Dim cmb_Bank As New ComboBox
    Dim Txt_AccNo As New Bp_TextBox
    Dim Txt_Ifsc As New Bp_TextBox
    Dim Txt_Branch As New Bp_TextBox
    Dim ButNew As New Button
    Dim ButDone As New Button
    Dim Txt_PlanDate As New DateTimePicker

    Dim Lbl_Plan As New Label
    Dim Lbl_Uom As New Label
    Dim Txt_Uomname As New Bp_TextBox
    Dim Txt_Uomcode As New Bp_TextBox
    Dim Txt_Qty As New Bp_TextBox
    Dim Lbl_Qty As New Label
    Dim Txt_KitchenNote As New Bp_TextBox
    Dim Txt_Kitchenkode As New Bp_TextBox
    Dim Lbl_Selling As New Label
    Dim Lbl_Mrp As New Label

    Dim But_Load As New Button
    Dim But_clear As New Button
    Dim Txt_Selling As New Bp_TextBox
    Dim Txt_Mrp As New Bp_TextBox

    ''' <summary>
    ''' Main item grid, of the custom Bp_Dgv type, with a progress bar for long loads.
    ''' </summary>
    Dim Dgv_Item As New Bp_Dgv
    Dim PBar As New ProgressBar

    ''' <summary>
    ''' Each Bp_Lov is a separate lookup-list instance, one per lookup (distributor, item, UOM,
    ''' commission, kitchen, production, edit).
    ''' </summary>
    Dim Lov_Dist As New Bp_Lov
    Dim Lov_Item As New Bp_Lov
    Dim Lov_Uom As New Bp_Lov
    Dim Lov_Commission As New Bp_Lov
    Dim Lov_Kitchen As New Bp_Lov
    Dim Lov_Production As New Bp_Lov
    Dim Lov_Edit As New Bp_Lov
    Dim Pnl_Menu As New System.Windows.Forms.Panel
    Dim Pnl_Detail As New System.Windows.Forms.Panel

    ''' <summary>
    ''' Plain DataGridView, separate from Dgv_Item, for report output.
    ''' </summary>
    Dim Dgv_Report As New System.Windows.Forms.DataGridView

    Dim Lbl_ItmAnlys_Head As New Label
    ''' <summary>
    ''' The item-analysis entries are Buttons, even though several names begin with Lbl_.
    ''' </summary>
    Dim Lbl_ItmAnlys_Sales As New Button
    Dim lbl_ItmAnlys_Purchase As New Button
    Dim Lbl_ItmAnlys_Stocks As New Button
    Dim Lbl_ItmAnlys_Promotion As New Button
    Dim Lbl_ItmAnlys_Ean_barcode As New Button
    Dim Lbl_ItmAnlys_Stock_Ledger As New Button


    ''' <summary>
    ''' Report-period selection: three radio buttons in one group box, so checking one clears the
    ''' other two automatically.
    ''' </summary>
    Dim Grp_Report_Type As New System.Windows.Forms.GroupBox
    Dim Radio_year As New System.Windows.Forms.RadioButton
    Dim Radio_Monthly As New System.Windows.Forms.RadioButton
    Dim Radio_Weekly As New System.Windows.Forms.RadioButton
    Dim cmb_Month As New ComboBox
    Dim Cmb_Year As New ComboBox
    Dim But_go As New Button
    Dim But_Graph As New Button
    ''' <summary>
    ''' Chart control from System.Windows.Forms.DataVisualization.Charting, fully qualified here.
    ''' </summary>
    Dim Chart_Report As New System.Windows.Forms.DataVisualization.Charting.Chart
    ''' <summary>
    ''' No initializer, so it is Nothing until a view is assigned; filtering it before then would
    ''' fail.
    ''' </summary>
    Dim Filter_dv As DataView
    Dim Lbl_tot As New Label
    Dim Lbl_Tot_Value As New Label
    Dim Lbl_Tot_Qty As New Label
    Dim Lbl_Tot_Qty_value As New Label
    Dim Lbl_Tot_Last_30days As New Label
    Dim Lbl_tot_Last_30Days_Value As New Label
    Dim Lbl_Tot_Last_1year As New Label
    Dim Lbl_Tot_Last_1year_Value As New Label
    Dim Lbl_Tot_Profit As New Label
    Dim Lbl_Tot_Profit_value As New Label
    Dim lbl_month As New Label
    Dim Dtp_selection As New DateTimePicker
    Dim Bt_path As New Button
    Dim Txt_Path As New Bp_TextBox
    Dim Bt_Validate As New Button
    Dim Lbl_Type As New Label
    Dim Cmb_Type As New ComboBox
    ''' <summary>
    ''' GST data table and its view both start as Nothing; a view must be built over the table once
    ''' the table is loaded.
    ''' </summary>
    Dim Dt_Gst As DataTable
    Dim Dv_Gst As DataView
    ''' <summary>
    ''' Two separate check boxes, not a radio group, so both can be ticked at once.
    ''' </summary>
    Dim Chk_Unmatched As New CheckBox
    Dim chk_Mismatched As New CheckBox

    ''' <summary>
    ''' Buttons tied to GST result categories.
    ''' </summary>
    Dim Btn_Matched As New Button
    Dim Btn_Notmatched As New Button
    Dim Btn_Invoicenumber As New Button
    Dim Btn_Gstissue As New Button
    Dim Btn_InvAmt As New Button
    Dim Btn_InvTaxable As New Button
    Dim Btn_Blue As New Button
    Dim Btn_Gstnum As New Button

    ''' <summary>
    ''' Legacy ContextMenu created with the form, alongside a ContextMenuStrip field that is only
    ''' declared and stays Nothing until created.
    ''' </summary>
    Dim MnuHead As New System.Windows.Forms.ContextMenu
    Dim menuitem As System.Windows.Forms.ContextMenuStrip
    Dim Lbl_Driver As New Label
    Dim CmbDriver As New ComboBox
    Dim Lbl_Veichle As New Label
    Dim Txt_Veichle As New Bp_TextBox
    Dim ButSto As New Button
#End Region

#Region "Flex Property"

    ''' <summary>
    ''' View with no initializer, Nothing until assigned.
    ''' </summary>
    Dim Tmpdw As DataView

    '---------------- Purchase Distributor -------------------------
    Dim FlexDistItem_Sno As String
    ''' <summary>
    ''' Each Flex group holds the column names or keys for one grid layout; all are Strings without
    ''' values, so each is Nothing until set.
    ''' </summary>
    Dim FlexDistItem_Dist_Code As String
    Dim FlexDistItem_Item_Code As String
    Dim FlexDistItem_Item_Id As String
    Dim FlexDistItem_Item_Name As String
    Dim FlexDistItem_Last_Tran_Date As String
    Dim FlexDistItem_Net_Cost As String
    Dim FlexDistItem_Selling As String
    Dim FlexDistItem_Mrp As String
    Dim FlexDistItem_Dis_Perc As String
    Dim FlexDistItem_Tax_Perc As String
    Dim FlexDistItem_ROI_Perc As String
    Dim FlexDistItem_TOT_Perc As String
    Dim FlexDistItem_Department As String
    Dim FlexDistItem_Select As String
    ''' <summary>
    ''' The Columns member of a group is typed String here, while the Production, Trade, GST, offer
    ''' and transfer groups type theirs Integer, starting at 0.
    ''' </summary>
    Dim FlexDistItem_Columns As String

    '---------------- Uom Description -------------------------
    Dim FlexUomItem_Sno As String
    Dim FlexUomItem_code As String
    Dim FlexUomItem_Id As String
    Dim FlexUomItem_Name As String
    Dim FlexUomItem_Uom_code As String
    Dim FlexUomItem_Uom_Name As String
    Dim FlexUomItem_Uom_Qty As String
    Dim FlexUomItem_Select As String
    Dim FlexUomItem_Columns As String

    '-----------------  Recipe Schedule --------------------

    Dim FlexSch_Sno As String
    Dim FlexSch_Item_code As String
    Dim FlexSch_Item_Id As String
    Dim FlexSch_Item_Name As String
    Dim FlexSch_Sch1 As String
    Dim FlexSch_Sch2 As String
    Dim FlexSch_Sch3 As String
    Dim FlexSch_Sch4 As String
    Dim FlexSch_Item_Minstk As String
    Dim FlexSch_Item_MaxStk As String
    Dim FlexSch_Item_Dept As String
    Dim FlexSchITem_columns As String

    '-----------------  Stock Manage -------------------
    Dim FlexSm_Sno As Integer
    Dim FlexSman_TagNo As Integer
    Dim FlexSman_Sno As String
    Dim FlexSman_Item_code As String
    Dim FlexSman_Batch_code As String
    Dim FlexSman_Tag_No As String
    Dim FlexSman_Comm_Type As String
    Dim FlexSman_Comm_Values As String
    Dim FlexSman_Stock As String
    Dim FlexSman_Brand As String
    Dim FlexSman_Colour As String
    Dim FlexSman_Style As String
    Dim FlexSman_Size As String
    Dim FlexSman_Design As String
    Dim FlexSman_Columns As String

    ' ---------------------- Bank Account Desc ----------------
    Dim FlexAcc_Sno As String
    Dim FlexAcc_Bank_Name As String
    Dim FlexAcc_Account_No As String
    Dim FlexAcc_Ifsc_Code As String
    Dim FlexAcc_Branch As String
    Dim FlexAcc_columns As String
    '-------------------------- Item Stock Handle -----------
    Dim FlexItemStk_Sno As String
    Dim FlexItemStk_TranDt As String
    Dim FlexItemStk_Time As String
    Dim FlexItemStk_Type As String
    Dim FlexItemStk_TransQty As String
    Dim FlexItemStk_CloQty As String
    Dim FlexItemStk_Desc As String
    Dim FlexItemStk_Columns As String
    '---------------------- Kitchen Production --------------
    Dim FlexKit_sno As String
    Dim FlexKit_code As String
    Dim FlexKit_Item_code As String
    Dim FlexKit_Item_Id As String
    Dim FlexKit_Item_Name As String
    Dim FlexKit_Item_Selling As String
    Dim FlexKit_Item_food_type As String
    Dim FlexKit_Item_Select As String
    Dim FlexKit_Columns As String
    '---------------Production-------------------------------------
    Dim FlexPd_Sno As String
    Dim FlexPd_RecipeCode As String
    Dim FlexPd_RecipeName As String
    Dim FlexPd_RecipeQty As String
    Dim FlexPd_Plan_No As String
    Dim FlexPd_Recipe_select As String
    ''' <summary>
    ''' Integer column count for the production grid, 0 until set.
    ''' </summary>
    Dim FlexPd_columns As Integer
    '-----------------------Flexgride For Trade Management------------------------
    Dim FlexTrade_Sno As String
    Dim FlexTrade_ItemCode As String
    Dim FlexTrade_ItemId As String
    Dim FlexTrade_ItemName As String
    Dim FlexTrade_Selling As String
    Dim FlexTrade_Mrp As String
    Dim FlexTrade_select As String
    Dim FlexTrade_NewSelling As String
    Dim FlexTrade_NewMrp As String
    ''' <summary>
    ''' Trade grid column count; it holds both the current and new selling and MRP column names.
    ''' </summary>
    Dim FlexTrade_columns As Integer
    '-----------------Flexgride For Gstverification------------------------
    Dim FlexGst_Sno As String
    Dim FlexGST_GstNumber As String
    Dim FlexGst_Distname As String

    Dim FlexGst_InvNo As String
    Dim FlexGst_InvDt As String
    Dim FlexGst_InvAmt As String
    Dim FlexGst_State As String
    Dim FlexGst_Gstperc As String
    Dim FlexGst_Taxable As String

    Dim FlexGst_Igst As String
    Dim FlexGst_Sgst As String
    Dim FlexGst_Cgst As String
    Dim FlexGst_Cess As String
    Dim FlexGst_Purcno As String
    Dim FlexGst_Remarks As String
    ''' <summary>
    ''' GST grid column count, 0 until assigned.
    ''' </summary>
    Dim FlexGst_Columns As Integer
    '-------------------------- Fx Distributor Offer

    Dim FlexDisoff_sno As String
    Dim FlexDisOff_Item_code As String
    Dim FlexDisOff_Item_Name As String
    Dim FlexDisOff_Item_Frmdt As String
    Dim FlexDisOff_Item_ToDt As String
    Dim FlexDisOff_Item_Mrp As String
    Dim FlexDisOff_Item_Selling As String
    Dim FlexDisOff_Item_Qty As String

    Dim FlexDisOff_No As String
    Dim FlexDisOff_Item_Pur_Qty As String
    Dim FlexDisOff_Item_Sold_Qty As String

    ''' <summary>
    ''' Offer grid column count; purchase and sold quantity columns sit beside the offer number.
    ''' </summary>
    Dim FlexDisOff_Columns As Integer

    '************** Fx SaleTransfer DEscription

    Dim FlexSto_SNo As String
    Dim FlexSto_No As String
    Dim FlexSto_RefNo As String
    Dim FlexSto_Date As String
    Dim FlexSto_Amount As String
    Dim FlexSto_Location As String
    Dim FlexSto_Trans_no As String

    Dim FlexSto_Box As String
    Dim FlexSto_Bag As String
    Dim FlexSto_Bundle As String
    Dim FlexSto_Tray As String

    ''' <summary>
    ''' Transfer grid column count; box, bag, bundle and tray are separate count columns.
    ''' </summary>
    Dim FlexSto_Columns As Integer

#End Region
    ''' <summary>
    ''' Excel interop objects kept in fields so an application, a workbook, a sheet, a result sheet
    ''' and a range can be reused between method calls; all start as Nothing.
    ''' </summary>
    Dim excel As Microsoft.Office.Interop.Excel.ApplicationClass
    Dim wBook As Microsoft.Office.Interop.Excel.Workbook
    Dim wSheet As Microsoft.Office.Interop.Excel.Worksheet
    Dim wSheet_Result As Microsoft.Office.Interop.Excel.Worksheet
    Dim wSheetRange As Microsoft.Office.Interop.Excel.Range


End Class
