' Declares the instance state of the FrmHomeDelivery form. It holds scratch values and
' configuration fields, helper objects of several Cls_ types, and the WithEvents controls the form
' shows. It also holds caption strings for variant updates, and the string keys, column counts and
' zero-based row indexes that name grid columns and rows. Every field is an instance field with
' its own initializer, so each open copy of the form builds its own controls and helpers and
' copies its own starting values. Sub New runs InitializeComponent only after all of these
' initializers, so every control already exists before any layout code touches it.
Imports System.Math
Imports System.Data.SqlClient
Imports Bitmap_Class
Imports System.Drawing
Imports Newtonsoft.Json

Partial Public Class FrmHomeDelivery
    Inherits System.Windows.Forms.Form
#Region "Dec Form Level"

    ''' <summary>
    ''' Form-level state. Every initializer below runs once for each new FrmHomeDelivery. They run
    ''' after the base Form constructor and before the body of Sub New, so none of them can rely on
    ''' anything InitializeComponent sets up.
    ''' </summary>
    Dim Prop_Variant_Conf As String = ""
    ''' <summary>
    ''' Together with Prop_Variant_Conf above, these five values start at zero or an empty string on
    ''' every new form. Nothing in this file resets them, so once assigned they keep their last
    ''' value for the life of that form instance.
    ''' </summary>
    Dim Prop_Variant_Qty As Integer = 0
    Dim Prop_Variant_NetCost As Double = 0
    Dim Prop_Variant_MRP As Double = 0
    Dim Prop_Variant_Selling As Double = 0
    Dim Prop_Variant_Result As String = ""
    ''' <summary>
    ''' These helper objects are created per form instance, so two open copies of this form never
    ''' share them.
    ''' </summary>
    Dim AccPosting As New Cls_Accounts
    ''' <summary>
    ''' Starts at 1 for each new form. It is a plain field, so a change made by one open form stays
    ''' inside that form and never reaches another copy.
    ''' </summary>
    Dim Prop_BookTypeCode As Integer = 1
    ''' <summary>
    ''' This is read once, when the form is created, and is not refreshed here. A form left open
    ''' keeps the date it started with.
    ''' </summary>
    Dim Prop_SystemDate As Date = GetSqlDate()
    ''' <summary>
    ''' These are copies of the ModConnect values taken at creation. Later reassignment of the
    ''' ModConnect fields does not reach a form that is already open.
    ''' </summary>
    Dim Prop_Multiple_Company_Code As String = ModConnect.Multiple_Company_Code
    ''' <summary>
    ''' Like the company code above, this is read from ModConnect during construction. If ModConnect
    ''' has not yet been given a location code at that moment, this field keeps whatever value
    ''' ModConnect held then.
    ''' </summary>
    Dim Prop_Multiple_Location_Code As String = ModConnect.Multiple_Location_Code
    Dim My_GlobVar As New Cls_Variable
    ''' <summary>
    ''' Zero until code in the class assigns it, so any test of this setting on a freshly created
    ''' form sees 0.
    ''' </summary>
    Dim Cfg_Item_Price_SLab_Disc As Integer = 0
    ''' <summary>
    ''' MnuHead is a ContextMenu, while the field named menuitem holds a whole ContextMenuStrip.
    ''' These are two separate WinForms menu types, and both start with no items until some are
    ''' added.
    ''' </summary>
    Dim MnuHead As New ContextMenu
    Dim menuitem As New ContextMenuStrip
    ''' <summary>
    ''' A DataView created with New has no Table. Tmpdw, Tmp_Email_Dv, Tmp_Dv and Email_Dv therefore
    ''' each need a table assigned before rows can be filtered, sorted or read through them.
    ''' </summary>
    Dim Tmpdw As New DataView
    ''' <summary>
    ''' Starts at 1, like Prop_BookTypeCode. Both are plain integers rather than enums, so the
    ''' compiler does not limit them to any particular set of values.
    ''' </summary>
    Dim Giftvoucher_Type As Integer = 1
    Dim DmgEnt_Tran As New Cls_Tran_Damage_Stock
    ''' <summary>
    ''' Email_Status starts at 0 and Dist_Email_Id starts as an empty string. Both keep these
    ''' starting values until code assigns them.
    ''' </summary>
    Dim Email_Status As Integer = 0
    Dim Dist_Email_Id As String = ""
    Dim Tmp_Email_Dv As New DataView
    Dim MRP_Apply_by As Integer = 0
    Dim Chq_Tran As New Cls_Out_Distributor
    Dim Allow_Clear_Unadit_Product As Boolean = False
    Dim ActionType As String = ""
    Dim Chq_Action As Integer = 0
    Dim Tmp_Dv As New DataView
    Dim Email_Dv As New DataView
    ''' <summary>
    ''' Column_Space is 20 on every new form. Because it is a field and not a Const, code can change
    ''' it for one open form without affecting another.
    ''' </summary>
    Dim Column_Space As Integer = 20
    Dim Bill_PrintCls As New Cls_Print
    Dim PurcAck_Tran As New Cls_Tran_PurchaseAcknowledgement
    Dim Batch_Tran As New Cls_Tran_Batch
    Dim StockAlloc_Tran As New Cls_Tran_Stock_Allocation
    Dim Pick_Tran As New Cls_Tran_PickList
#End Region

#Region "Deiclare Controls"

    ''' <summary>
    ''' These controls are WithEvents fields created by their own initializers. Any Handles clause
    ''' that names one of them follows whichever instance the field holds, so assigning a new
    ''' control to the field moves those handlers to it.
    ''' </summary>
    Friend WithEvents Pan_Top As New Bp_Panel.Bp_Panel
    ''' <summary>
    ''' Pan_Top, Pan_Fill and Pan_Bot are Bp_Panel instances, while Pan_Lov is a plain WinForms
    ''' Panel. Creating a control here only constructs it: no control appears on the form until it
    ''' is added to a Controls collection.
    ''' </summary>
    Friend WithEvents Pan_Fill As New Bp_Panel.Bp_Panel
    Friend WithEvents Pan_Bot As New Bp_Panel.Bp_Panel
    Friend WithEvents Pan_Lov As New System.Windows.Forms.Panel
    ''' <summary>
    ''' A CheckedListBox lets several entries be checked at once. The checked entries are read back
    ''' through its CheckedItems or CheckedIndices collections, not through SelectedItem.
    ''' </summary>
    Friend WithEvents Clb_Branch As New CheckedListBox
    Friend WithEvents Lbl_Type As New System.Windows.Forms.Label
    Friend WithEvents CmbType As New System.Windows.Forms.ComboBox
    Friend WithEvents Lbl_Date As New System.Windows.Forms.Label
    ''' <summary>
    ''' A new DateTimePicker's Value defaults to the local machine clock at the moment it is
    ''' constructed. That date can differ from Prop_SystemDate, which is taken from GetSqlDate.
    ''' </summary>
    Friend WithEvents DtpDate As New System.Windows.Forms.DateTimePicker
    Friend WithEvents Lbl_Search As New System.Windows.Forms.Label
    Friend WithEvents TxtSearch As New ZendeNo.Bp_TextBox
    ''' <summary>
    ''' TxtDistCode and TxtDistName are independent text boxes. Filling one does not fill the other
    ''' unless handler code copies the value across.
    ''' </summary>
    Friend WithEvents TxtDistCode As New ZendeNo.Bp_TextBox
    Friend WithEvents TxtDistName As New ZendeNo.Bp_TextBox
    Friend WithEvents Btn_Load As New System.Windows.Forms.Button
    Friend WithEvents Btn_Update As New System.Windows.Forms.Button
    Friend WithEvents Btn_Clear As New System.Windows.Forms.Button
    Friend WithEvents Btn_Exit As New System.Windows.Forms.Button
    Friend WithEvents Btn_Print As New System.Windows.Forms.Button
    Friend WithEvents Dgv_Address As New Bp_Dgv
    Friend WithEvents Lbl_Action As New System.Windows.Forms.Label
    Friend WithEvents CmbAction As New System.Windows.Forms.ComboBox
    Friend WithEvents Lbl_Item As New System.Windows.Forms.Label
    Friend WithEvents TxtItemCode As New ZendeNo.Bp_TextBox
    Friend WithEvents TxtItemName As New ZendeNo.Bp_TextBox
    Friend WithEvents Lbl_Brand As New System.Windows.Forms.Label
    Friend WithEvents CmbBrand As New System.Windows.Forms.ComboBox
    Friend WithEvents Lbl_Mfr As New System.Windows.Forms.Label
    Friend WithEvents CmbMfr As New System.Windows.Forms.ComboBox
    Friend WithEvents Lbl_Maj As New System.Windows.Forms.Label
    Friend WithEvents CmbMaj As New System.Windows.Forms.ComboBox
    Friend WithEvents Lbl_Min As New System.Windows.Forms.Label
    Friend WithEvents CmbMin As New System.Windows.Forms.ComboBox
    Friend WithEvents Lbl_Int As New System.Windows.Forms.Label
    Friend WithEvents CmbInt As New System.Windows.Forms.ComboBox
    Friend WithEvents Lbl_OpnBalance As New System.Windows.Forms.Label
    Friend WithEvents Txt_OpnBalance As New ZendeNo.Bp_TextBox
    ''' <summary>
    ''' Txt_Adj_amount has no label field of its own, unlike Txt_OpnBalance just above it.
    ''' </summary>
    Friend WithEvents Txt_Adj_amount As New ZendeNo.Bp_TextBox
    Friend WithEvents Lbl_Chq_StartNo As New System.Windows.Forms.Label
    Friend WithEvents Txt_Chq_StartNo As New ZendeNo.Bp_TextBox
    Friend WithEvents Lbl_Chq_Count As New System.Windows.Forms.Label
    Friend WithEvents Txt_Chq_Count As New ZendeNo.Bp_TextBox
    Friend WithEvents Lbl_Reason As New System.Windows.Forms.Label
    Friend WithEvents Txt_Reason As New ZendeNo.Bp_TextBox
    ''' <summary>
    ''' CmbDrCr and ChkBillWise likewise have no label fields declared here.
    ''' </summary>
    Friend WithEvents CmbDrCr As New System.Windows.Forms.ComboBox
    Friend WithEvents ChkBillWise As New System.Windows.Forms.CheckBox
    Friend WithEvents Lbl_Inv_No As New System.Windows.Forms.Label
    Friend WithEvents Txt_Inv_No As New ZendeNo.Bp_TextBox
    Friend WithEvents Lbl_Inv_Dt As New System.Windows.Forms.Label
    Friend WithEvents Txt_Inv_Dt As New ZendeNo.Bp_TextBox
    Friend WithEvents Lbl_Inv_Amt As New System.Windows.Forms.Label
    Friend WithEvents Txt_Inv_Amt As New ZendeNo.Bp_TextBox
    Friend WithEvents Lbl_Grn_No As New System.Windows.Forms.Label
    Friend WithEvents Txt_Grn_No As New ZendeNo.Bp_TextBox
    Friend WithEvents Lbl_Grn_Dt As New System.Windows.Forms.Label
    Friend WithEvents Txt_Grn_Dt As New ZendeNo.Bp_TextBox
    Friend WithEvents Lbl_Grn_Amt As New System.Windows.Forms.Label
    Friend WithEvents Txt_Grn_Amt As New ZendeNo.Bp_TextBox
    ''' <summary>
    ''' A new ProgressBar starts with Minimum 0, Maximum 100 and Value 0. Code that reports progress
    ''' in other units must set Maximum before it sets Value, or values above 100 will be rejected.
    ''' </summary>
    Friend WithEvents Pbar As New System.Windows.Forms.ProgressBar
    ''' <summary>
    ''' Btn_LoadDist and Btn_LoadItem are Private, so only this class can reach them. The other load
    ''' buttons below are Friend and can be read or replaced from anywhere in the assembly.
    ''' </summary>
    Private WithEvents Btn_LoadDist As New System.Windows.Forms.Button
    Private WithEvents Btn_LoadItem As New System.Windows.Forms.Button
    Friend WithEvents Btn_LoadBrand As New System.Windows.Forms.Button
    Friend WithEvents Btn_LoadMfr As New System.Windows.Forms.Button
    Friend WithEvents Btn_LoadMajor As New System.Windows.Forms.Button
    Friend WithEvents Btn_LoadMinor As New System.Windows.Forms.Button
    Friend WithEvents Btn_LoadInter As New System.Windows.Forms.Button
    Friend WithEvents Btn_Edit As New System.Windows.Forms.Button
    Friend WithEvents Lbl_Tot_Addr1 As New System.Windows.Forms.Label
    Friend WithEvents Txt_Tot_Addr1 As New ZendeNo.Bp_TextBox
    Friend WithEvents Lbl_Tot_Addr2 As New System.Windows.Forms.Label
    Friend WithEvents Txt_Tot_Addr2 As New ZendeNo.Bp_TextBox
    Friend WithEvents Lbl_Tot_Addr3 As New System.Windows.Forms.Label
    Friend WithEvents Txt_Tot_Addr3 As New ZendeNo.Bp_TextBox
    Friend WithEvents Lbl_Tot_Place As New System.Windows.Forms.Label
    Friend WithEvents Txt_Tot_Place As New ZendeNo.Bp_TextBox
    Friend WithEvents Lbl_Tot_City As New System.Windows.Forms.Label
    Friend WithEvents Txt_Tot_City As New ZendeNo.Bp_TextBox
    Friend WithEvents Lbl_Tot_Phone As New System.Windows.Forms.Label
    Friend WithEvents Txt_Tot_Phone As New ZendeNo.Bp_TextBox
    Friend WithEvents Lbl_Tot_Phone_SO As New System.Windows.Forms.Label
    Friend WithEvents Txt_Tot_Phone_SO As New ZendeNo.Bp_TextBox
    Friend WithEvents Lbl_Tot_Tin As New System.Windows.Forms.Label
    Friend WithEvents Txt_Tot_Tin As New ZendeNo.Bp_TextBox
    Friend WithEvents Lbl_Tot_TinStatus As New System.Windows.Forms.Label
    ''' <summary>
    ''' Unlike the Tot_ text boxes around it, this is a DateTimePicker. Its Value is always a date
    ''' and has no blank state of its own.
    ''' </summary>
    Friend WithEvents Dtp_Tot_TinStatus As New System.Windows.Forms.DateTimePicker
    Friend WithEvents Lbl_Tot_PaymentMode As New System.Windows.Forms.Label
    Friend WithEvents Txt_Tot_PaymentMode As New ZendeNo.Bp_TextBox
    Friend WithEvents Lbl_Tot_CreditDays As New System.Windows.Forms.Label
    Friend WithEvents Txt_Tot_CreditDays As New ZendeNo.Bp_TextBox
    Friend WithEvents Lbl_Tot_OrderDay As New System.Windows.Forms.Label
    Friend WithEvents Txt_Tot_OrderDay As New ZendeNo.Bp_TextBox
    Friend WithEvents Lbl_Tot_SupplyDay As New System.Windows.Forms.Label
    Friend WithEvents Txt_Tot_SupplyDay As New ZendeNo.Bp_TextBox
    Friend WithEvents Lbl_Tot_Prod_Name As New System.Windows.Forms.Label
    Friend WithEvents Txt_Tot_Prod_Name As New ZendeNo.Bp_TextBox
    Friend WithEvents Lbl_Tot_FoodStand As New System.Windows.Forms.Label
    Friend WithEvents Txt_Tot_FoodStand As New ZendeNo.Bp_TextBox
    Friend WithEvents Lbl_Tot_NonFoodStand As New System.Windows.Forms.Label
    Friend WithEvents Txt_Tot_NonFoodStand As New ZendeNo.Bp_TextBox
    Friend WithEvents Lbl_Tot_SupplyTime As New System.Windows.Forms.Label
    Friend WithEvents Txt_Tot_SupplyTime As New ZendeNo.Bp_TextBox
    Friend WithEvents Lbl_Tot_RetPolicy As New System.Windows.Forms.Label
    Friend WithEvents Txt_Tot_RetPolicy As New ZendeNo.Bp_TextBox
    Friend WithEvents Lbl_Tot_Tc As New System.Windows.Forms.Label
    Friend WithEvents Txt_Tot_Tc As New ZendeNo.Bp_TextBox
    Friend WithEvents Lbl_Tot_Margin As New System.Windows.Forms.Label
    Friend WithEvents Txt_Tot_Margin As New ZendeNo.Bp_TextBox
    Friend WithEvents Lbl_Tot_Marginon As New System.Windows.Forms.Label
    ''' <summary>
    ''' In this Tot_ group, the margin-on value is a ComboBox and the consignment value below is a
    ''' CheckBox. Every other Tot_ entry is a text box paired with a label.
    ''' </summary>
    Friend WithEvents Cmb_Tot_Marginon As New System.Windows.Forms.ComboBox
    Friend WithEvents Lbl_Tot_IsConsignment As New System.Windows.Forms.Label
    Friend WithEvents Chk_Tot_IsConsignment As New System.Windows.Forms.CheckBox
    Friend WithEvents Lbl_Trnspt As New System.Windows.Forms.Label
    Friend WithEvents Txt_Trnspt As New ZendeNo.Bp_TextBox
    ''' <summary>
    ''' Txt_Trnspt and Txt_Trnsptcode form another name and code pair of separate boxes, like
    ''' TxtDistName and TxtDistCode.
    ''' </summary>
    Friend WithEvents Txt_Trnsptcode As New ZendeNo.Bp_TextBox
    Friend WithEvents lbl_Lrno As New System.Windows.Forms.Label
    Friend WithEvents Txt_LrNo As New ZendeNo.Bp_TextBox
    Friend WithEvents Lbl_No_Of_Packages As New System.Windows.Forms.Label
    Friend WithEvents Txt_No_of_Packages As New ZendeNo.Bp_TextBox
    Friend WithEvents Lbl_FreightAmt As New System.Windows.Forms.Label
    Friend WithEvents Txt_FreightAmt As New ZendeNo.Bp_TextBox
    Friend WithEvents Lbl_Eancode As New Label
    Friend WithEvents Txt_Eancode As New ZendeNo.Bp_TextBox
    Friend WithEvents LblgfitPrefix As New Label
    Friend WithEvents LblGiftValue As New Label
    Friend WithEvents Txt_Prefix As New ZendeNo.Bp_TextBox
    Friend WithEvents Txt_GiftValue As New ZendeNo.Bp_TextBox
    Friend WithEvents LblTotLen As New Label
    Friend WithEvents Txt_totlen As New ZendeNo.Bp_TextBox
    Friend WithEvents LblValid As New Label
    ''' <summary>
    ''' DtpFrmDt and DtptoDt are both created with the current local date. Their dates are therefore
    ''' equal until one of them is changed.
    ''' </summary>
    Friend WithEvents CmbValid As New ComboBox
    Friend WithEvents DtpFrmDt As New DateTimePicker
    Friend WithEvents DtptoDt As New DateTimePicker
    Friend WithEvents Txt_Days As New ZendeNo.Bp_TextBox

    ''' <summary>
    ''' Both flags start False on every new form instance.
    ''' </summary>
    Dim Cfg_Sms_DelivBills As Boolean = False
    Dim Cfg_WhatsApp_DelivBills As Boolean = False

    Friend WithEvents Dgv_AckDtl As New Bp_Dgv
    ''' <summary>
    ''' Two RadioButtons placed in the same parent container are mutually exclusive by default,
    ''' because AutoCheck is True. Checking one then clears the other without any extra code.
    ''' </summary>
    Friend WithEvents Radio_Pending As New RadioButton
    Friend WithEvents Radio_Closed As New RadioButton
    ''' <summary>
    ''' From here down to ButNext, the controls are Private WithEvents. Other classes in the
    ''' assembly cannot read or replace them, and only this class can attach handlers to them by
    ''' name.
    ''' </summary>
    Private WithEvents Lbl_GndNo As New Label
    Private WithEvents Txt_GndNo As New ZendeNo.Bp_TextBox
    Private WithEvents Lbl_GndDate As New Label
    Private WithEvents Dt_GndDt As New DateTimePicker
    Private WithEvents Lbl_GndParty As New Label
    Private WithEvents Txt_GndParty As New ZendeNo.Bp_TextBox
    ''' <summary>
    ''' Txt_GndParty and Txt_GndPartyCode are separate boxes, so the party name and its code must
    ''' each be kept in step by whatever code fills them.
    ''' </summary>
    Private WithEvents Txt_GndPartyCode As New ZendeNo.Bp_TextBox
    Private WithEvents Lbl_GndType As New Label
    Private WithEvents Cmb_GndType As New ComboBox
    Private WithEvents Lbl_GndMonths As New Label
    Private WithEvents Txt_GndMonths As New ZendeNo.Bp_TextBox
    Private WithEvents Lbl_GndPeriod As New Label
    Private WithEvents Lbl_GndDtFrm As New Label
    Private WithEvents Lbl_GndDtto As New Label
    ''' <summary>
    ''' Dt_GndFrmdt, Dt_GndTodt and Dt_GndEffectFrm each start at the local date on which the form
    ''' was constructed. They are not tied to Dt_GndDt or to one another.
    ''' </summary>
    Private WithEvents Dt_GndFrmdt As New DateTimePicker
    Private WithEvents Dt_GndTodt As New DateTimePicker
    Private WithEvents Dt_GndEffectFrm As New DateTimePicker
    Private WithEvents Lbl_GndEffectFrm As New Label
    Private WithEvents Lbl_GndAmt As New Label
    Private WithEvents Txt_GndAmt As New ZendeNo.Bp_TextBox
    Private WithEvents Lbl_GndProduct As New Label
    Private WithEvents Txt_Gndproduct As New ZendeNo.Bp_TextBox
    Private WithEvents Lbl_GndclosedBy As New Label
    Private WithEvents Txt_GndClosedby As New ZendeNo.Bp_TextBox
    Private WithEvents Lbl_GndDealWith As New Label
    Private WithEvents Txt_GndDealWith As New ZendeNo.Bp_TextBox
    Private WithEvents Lbl_GndRemarks As New Label
    Private WithEvents Txt_GndRemarks As New ZendeNo.Bp_TextBox
    Private WithEvents Lbl_Qty As New Label
    Private WithEvents Txt_Qty As New ZendeNo.Bp_TextBox
    Private WithEvents Lbl_selling As New Label
    Private WithEvents Txt_Selling As New ZendeNo.Bp_TextBox
    Private WithEvents Lbl_Mrp As New Label
    Private WithEvents Txt_Mrp As New ZendeNo.Bp_TextBox
    Private WithEvents Lbl_Basic As New Label
    Private WithEvents Txt_Basic As New ZendeNo.Bp_TextBox
    Private WithEvents Lbl_Net As New Label
    Private WithEvents Txt_Net As New ZendeNo.Bp_TextBox
    Private WithEvents Lbl_Dist As New Label
    ''' <summary>
    ''' ButNext is an ordinary Button. Like every other control in this region, it does nothing
    ''' until a handler is attached to its Click event.
    ''' </summary>
    Private WithEvents ButNext As New Button
#End Region

#Region "Variant Constants"
    ''' <summary>
    ''' These are instance fields, not Const, so each form holds its own copy and code may overwrite
    ''' them at run time.
    ''' </summary>
    Dim WS_UPDV_Empty As String = "<<Empty>>"
    ''' <summary>
    ''' Each caption is display text whose characters differ from its field name. For example,
    ''' WS_UPDV_Weight_Count holds "Weight/Count", so any comparison has to use the string held
    ''' here.
    ''' </summary>
    Dim WS_UPDV_Alias_Code As String = "Alias Code"
    Dim WS_UPDV_Weight_Count As String = "Weight/Count"
    Dim WS_UPDV_Item_Code As String = "Item Code"
    Dim WS_UPDV_Item_Id As String = "Item ID"
    Dim WS_UPDV_Item_Name As String = "Item Name"
    Dim WS_UPDV_Item_Print_Name As String = "Item Print Name"
    Dim WS_UPDV_Label_Number As String = "Label Number"
    ''' <summary>
    ''' This value contains periods, "M.R.P", so it is not equal to the MRP spellings used in the
    ''' Flex key strings below.
    ''' </summary>
    Dim WS_UPDV_MRP As String = "M.R.P"
    Dim WS_UPDV_Selling As String = "Selling"

#End Region

#Region "Variant Controls"
    ''' <summary>
    ''' The variant region declares ten label and text-box pairs, from markup and markdown through
    ''' to the from and to sizes. Each box is independent of the others.
    ''' </summary>
    Friend WithEvents Lbl_Var_Markup As New Label
    Friend WithEvents Txt_Var_Markup As New ZendeNo.Bp_TextBox
    Friend WithEvents Lbl_Var_MarkDown As New Label
    Friend WithEvents Txt_Var_MarkDown As New ZendeNo.Bp_TextBox
    Friend WithEvents Lbl_Var_Brand As New Label
    Friend WithEvents Txt_Var_Brand As New ZendeNo.Bp_TextBox
    Friend WithEvents Lbl_Var_Style As New Label
    Friend WithEvents Txt_Var_Style As New ZendeNo.Bp_TextBox
    Friend WithEvents Lbl_Var_Colour As New Label
    Friend WithEvents Txt_Var_Colour As New ZendeNo.Bp_TextBox
    Friend WithEvents Lbl_Var_Gender As New Label
    Friend WithEvents Txt_Var_Gender As New ZendeNo.Bp_TextBox
    Friend WithEvents Lbl_Var_Material As New Label
    Friend WithEvents Txt_Var_Material As New ZendeNo.Bp_TextBox
    Friend WithEvents Lbl_Var_Design As New Label
    Friend WithEvents Txt_Var_Design As New ZendeNo.Bp_TextBox
    Friend WithEvents Lbl_Var_FromSize As New Label
    Friend WithEvents Txt_Var_FromSize As New ZendeNo.Bp_TextBox
    Friend WithEvents Lbl_Var_ToSize As New Label
    Friend WithEvents Txt_Var_ToSize As New ZendeNo.Bp_TextBox
    ''' <summary>
    ''' Dgv_Deliv and Dgv_Pending are Bp_Dgv, while Dgv_Stock and Dgv_PrvDtl are plain DataGridView.
    ''' Any member that only Bp_Dgv defines is available on the first two alone.
    ''' </summary>
    Private WithEvents Dgv_Deliv As New Bp_Dgv
    Private WithEvents Dgv_Pending As New Bp_Dgv
    Private WithEvents Dgv_Stock As New DataGridView
    Private WithEvents Dgv_PrvDtl As New DataGridView
    ''' <summary>
    ''' Nine of these list fields are ZendeNo.Bp_Lov, and only Lov_Trnspt among them is Friend.
    ''' Lov_Batch is a Cls_Lov, so its events and members are the ones Cls_Lov defines.
    ''' </summary>
    Private WithEvents Lov_Dist As New ZendeNo.Bp_Lov
    Private WithEvents Lov_Item As New ZendeNo.Bp_Lov
    Friend WithEvents Lov_Trnspt As New ZendeNo.Bp_Lov
    Private WithEvents Lov_Lr_Print As New ZendeNo.Bp_Lov
    Private WithEvents Lov_Gv As New ZendeNo.Bp_Lov
    Private WithEvents Lov_Gondola As New ZendeNo.Bp_Lov
    Private WithEvents Lov_cust As New ZendeNo.Bp_Lov
    Private WithEvents Lov_Batch As New Cls_Lov
    Private WithEvents Lov_Reprint As New ZendeNo.Bp_Lov
    Private WithEvents Lov_Sti As New ZendeNo.Bp_Lov
#End Region

#Region "Flex Design"

#Region "Flex Material"
    ''' <summary>
    ''' Each Flex set below holds the key strings for one grid's columns, and the integer after each
    ''' set is that grid's column count. The key is the string value, not the field name. In several
    ''' places the two differ, or two fields share one key.
    ''' </summary>
    Dim FlexHd_Sno As String = "FlexHd_Sno"
    ''' <summary>
    ''' In this set each key string is identical to its field name. For example, the column found
    ''' under "FlexHd_Bill_No" is the one the field FlexHd_Bill_No names.
    ''' </summary>
    Dim FlexHd_Cust_Name As String = "FlexHd_Cust_Name"
    Dim FlexHd_Bill_Time As String = "FlexHd_Bill_Time"
    Dim FlexHd_Bill_No As String = "FlexHd_Bill_No"
    Dim FlexHd_Ctr_Code As String = "FlexHd_Ctr_Code"
    Dim FlexHd_Bill_RefNo As String = "FlexHd_Bill_RefNo"
    Dim FlexHd_Bill_Amount As String = "FlexHd_Bill_Amount"
    Dim FlexHd_Due_Amount As String = "FlexHd_Due_Amount"
    Dim FlexHd_Deliv_Remarks As String = "FlexHd_Deliv_Remarks"
    Dim FlexHd_Deliv_Boy_Name As String = "FlexHd_Deliv_Boy_Name"
    Dim FlexHd_Deliv_Time As String = "FlexHd_Deliv_Time"
    Dim FlexHd_Deliv_Status As String = "FlexHd_Deliv_Status"
    ''' <summary>
    ''' This counts the twelve keys above, Sno through Deliv_Status. Adding or removing a
    ''' delivery-grid key means changing this count too.
    ''' </summary>
    Dim FlexHd_Columns As Integer = 12

    ''' <summary>
    ''' The FlexPa keys keep the exact FlexPa_ prefix. They therefore never equal the FlexPap_ keys
    ''' further down, even though the two prefixes differ by a single letter.
    ''' </summary>
    Dim FlexPa_Sno As String = "FlexPa_Sno"
    Dim FlexPa_No As String = "FlexPa_No"
    Dim FlexPa_Inv_Date As String = "FlexPa_Inv_Date"
    Dim FlexPa_Inv_No As String = "FlexPa_Inv_No"
    Dim FlexPa_Inv_Amt As String = "FlexPa_Inv_Amt"
    Dim FlexPa_Purc_No As String = "FlexPa_Purc_No"
    Dim FlexPa_Po_Ref_No As String = "FlexPa_Po_Ref_No"
    Dim FlexPa_Po_No As String = "FlexPa_Po_No"
    ''' <summary>
    ''' This matches the eight FlexPa keys, Sno through Po_No.
    ''' </summary>
    Dim FlexPa_Columns As Integer = 8

    ''' <summary>
    ''' Every FlexLr key carries its own FlexLr_ prefix. Invoice columns with similar meanings, such
    ''' as FlexPa_Inv_No and FlexLr_Inv_No, therefore still have different names.
    ''' </summary>
    Dim FlexLr_Sno As String = "FlexLr_Sno"
    Dim FlexLr_Seq_No As String = "FlexLr_Seq_No"
    Dim FlexLr_Inv_No As String = "FlexLr_Inv_No"
    Dim FlexLr_Inv_Amt As String = "FlexLr_Inv_Amt"
    Dim FlexLr_Inv_Date As String = "FlexLr_Inv_Date"
    Dim FlexLr_Purc_No As String = "FlexLr_Purc_No"
    Dim FlexLr_No_Of_Packes As String = "FlexLr_No_Of_Packes"
    Dim FlexLr_Seq_Ref_No As String = "FlexLr_Seq_Ref_No"
    Dim FlexLr_Columns As Integer = 9

    ''' <summary>
    ''' Five keys, Sno through Closed, which matches FlexPap_Columns of 5.
    ''' </summary>
    Dim FlexPap_Sno As String = "FlexPap_Sno"
    Dim FlexPap_Date As String = "FlexPap_Date"
    Dim FlexPap_Recd As String = "FlexPap_Recd"
    Dim FlexPap_Pending As String = "FlexPap_Pending"
    Dim FlexPap_Closed As String = "FlexPap_Closed"
    Dim FlexPap_Columns As Integer = 5

    Dim FlexFs_Sno As String = "FlexFs_Sno"
    Dim FlexFs_No As String = "FlexFs_No"
    Dim FlexFs_Code As String = "FlexFs_Code"
    Dim FlexFs_Name As String = "FlexFs_Name"
    Dim FlexFs_Value As String = "FlexFs_Value"
    Dim FlexFs_Extra_Value_1 As String = "FlexFs_Extra_Value_1"
    Dim FlexFs_Extra_Value_2 As String = "FlexFs_Extra_Value_2"
    Dim FlexFs_Extra_Value_3 As String = "FlexFs_Extra_Value_3"
    Dim FlexFs_On As String = "FlexFs_On"
    Dim FlexFs_Perc As String = "FlexFs_Perc"
    Dim FlexFs_Extra_Perc_1 As String = "FlexFs_Extra_Perc_1"
    Dim FlexFs_Extra_Perc_2 As String = "FlexFs_Extra_Perc_2"
    Dim FlexFs_Extra_Perc_3 As String = "FlexFs_Extra_Perc_3"
    Dim FlexFs_Action As String = "FlexFs_Action"
    Dim FlexFs_RoundOff As String = "FlexFs_RoundOff"
    Dim FlexFs_RoundOpt As String = "FlexFs_RoundOpt"
    Dim FlexFs_MRPSame As String = "FlexFs_MRPSame"
    ''' <summary>
    ''' This counts the seventeen keys, Sno through MRPSame, including the three extra value and
    ''' three extra percentage keys.
    ''' </summary>
    Dim FlexFs_Columns As Integer = 17

    ''' <summary>
    ''' Three keys, Sno, Label and Value, which matches FlexAd_columns of 3. The address grid's data
    ''' sits in rows, so it needs only these three columns.
    ''' </summary>
    Dim FlexAd_Sno As String = "FlexAd_Sno"
    Dim FlexAd_Label As String = "FlexAd_Label"
    Dim FlexAd_Value As String = "FlexAd_Value"
    Dim FlexAd_columns As Integer = 3

    ''' <summary>
    ''' Six keys, Sno through Adjusted, which matches FlexOb_columns of 6.
    ''' </summary>
    Dim FlexOb_Sno As String = "FlexOb_Sno"
    Dim FlexOb_LedgerCode As String = "FlexOb_LedgerCode"
    Dim FlexOb_LedgerName As String = "FlexOb_LedgerName"
    Dim FlexOb_Amount As String = "FlexOb_Amount"
    Dim FlexOb_DrCr As String = "FlexOb_DrCr"
    Dim FlexOb_Adjusted As String = "FlexOb_Adjusted"
    Dim FlexOb_columns As Integer = 6


    ''' <summary>
    ''' Nine keys, Sno through MRP, which matches FlexWu_columns of 9. These keys share no strings
    ''' with the WS_UPDV captions above.
    ''' </summary>
    Dim FlexWu_Sno As String = "FlexWu_Sno"
    Dim FlexWu_Code As String = "FlexWu_Code"
    Dim FlexWu_Id As String = "FlexWu_Id"
    Dim FlexWu_Alias As String = "FlexWu_Alias"
    Dim FlexWu_Name As String = "FlexWu_Name"
    Dim FlexWu_PrintName As String = "FlexWu_PrintName"
    Dim FlexWu_is_Weight As String = "FlexWu_is_Weight"
    Dim FlexWu_Selling As String = "FlexWu_Selling"
    Dim FlexWu_MRP As String = "FlexWu_MRP"
    Dim FlexWu_columns As Integer = 9

    ''' <summary>
    ''' Seven keys, Sno through Value, which matches FlexWs_columns of 7.
    ''' </summary>
    Dim FlexWs_Sno As String = "FlexWs_Sno"
    Dim FlexWs_Id As String = "FlexWs_Id"
    Dim FlexWs_Field_Name As String = "FlexWs_Field_Name"
    Dim FlexWs_DataType As String = "FlexWs_DataType"
    Dim FlexWs_Range_From As String = "FlexWs_Range_From"
    Dim FlexWs_Range_To As String = "FlexWs_Range_To"
    Dim FlexWs_Value As String = "FlexWs_Value"
    Dim FlexWs_columns As Integer = 7

    ''' <summary>
    ''' These are row positions, not column keys, because the address grid is laid out by row and
    ''' counted from zero. Tin at 4 is the last row, and FlexAd_Rows at 5 is the row count, one past
    ''' the last index.
    ''' </summary>
    Dim FlexAd_Addr1 As Integer = 0
    ''' <summary>
    ''' For example, FlexAd_Phone is 2, so it names the third row. A loop from 0 to FlexAd_Rows - 1,
    ''' that is 0 to 4, visits Addr1, Addr2, Phone, Mobile and Tin once each.
    ''' </summary>
    Dim FlexAd_Addr2 As Integer = 1
    Dim FlexAd_Phone As Integer = 2
    Dim FlexAd_Mobile As Integer = 3
    Dim FlexAd_Tin As Integer = 4
    Dim FlexAd_Rows As Integer = 5

    ''' <summary>
    ''' These reuse the FlexAd key strings. A grid built from either set gets identical column
    ''' names, and a lookup through either field reaches the same column.
    ''' </summary>
    Dim FlexWsd_Sno As String = "FlexAd_Sno"
    Dim FlexWsd_Label As String = "FlexAd_Label"
    Dim FlexWsd_Value As String = "FlexAd_Value"
    ''' <summary>
    ''' This equals FlexAd_columns, just as the shared keys would suggest. The two counts are still
    ''' separate fields, so changing one leaves the other unchanged.
    ''' </summary>
    Dim FlexWsd_columns As Integer = 3

    ''' <summary>
    ''' These are zero-based row positions from Code at 0 to Status at 7. FlexWsd_Rows is 8, one
    ''' past the last index.
    ''' </summary>
    Dim FlexWsd_Code As Integer = 0
    ''' <summary>
    ''' The two row sets overlap in value: FlexWsd_Delimiter and FlexAd_Mobile are both 3. A row
    ''' index therefore means something only for the grid whose set it was declared in.
    ''' </summary>
    Dim FlexWsd_Type As Integer = 1
    Dim FlexWsd_Format As Integer = 2
    Dim FlexWsd_Delimiter As Integer = 3
    Dim FlexWsd_EndOfRow As Integer = 4
    Dim FlexWsd_OutPutFile As Integer = 5
    Dim FlexWsd_WithCaption As Integer = 6
    Dim FlexWsd_Status As Integer = 7
    Dim FlexWsd_Rows As Integer = 8

    ''' <summary>
    ''' The first five book keys carry the FlexCb_ prefix. The last two, below, do not.
    ''' </summary>
    Dim FlexCb_Sno As String = "FlexCb_Sno"
    Dim FlexCb_Book_No As String = "FlexCb_Book_No"
    Dim FlexCb_StartNo As String = "FlexCb_StartNo"
    Dim FlexCb_EndNo As String = "FlexCb_EndNo"
    Dim FlexCb_Count As String = "FlexCb_Count"
    ''' <summary>
    ''' The Cancel and Bounced fields hold the keys "FlexPa_Cancel" and "FlexPa_Bounced". Neither
    ''' key appears among the FlexPa fields, so they do not collide with that grid's names. The
    ''' count of 7 covers Sno through Bounced.
    ''' </summary>
    Dim FlexCb_Cancel As String = "FlexPa_Cancel"
    Dim FlexCb_Bounced As String = "FlexPa_Bounced"
    Dim FlexCb_Columns As Integer = 7

    Dim FlexCd_Sno As String = "FlexCd_Sno"
    ''' <summary>
    ''' This holds the same key as FlexCb_Book_No, so the book number column has one name in both
    ''' the book grid and the detail grid.
    ''' </summary>
    Dim FlexCd_Book_No As String = "FlexCb_Book_No"
    Dim FlexCd_ChqNo As String = "FlexCd_ChqNo"
    Dim FlexCd_ChqDate As String = "FlexCd_ChqDate"
    Dim FlexCd_ChqAmt As String = "FlexCd_ChqAmt"
    ''' <summary>
    ''' FlexCd_Status and FlexCd_Status_Name are separate keys. A row can hold a status value and
    ''' its name in two different columns.
    ''' </summary>
    Dim FlexCd_Status As String = "FlexCd_Status"
    Dim FlexCd_ClrDate As String = "FlexCd_ClrDate"
    Dim FlexCd_Status_Name As String = "FlexCd_Status_Name"
    Dim FlexCd_Remarks As String = "FlexCd_Remarks"
    Dim FlexCd_LedgerName As String = "FlexCd_LedgerName"
    ''' <summary>
    ''' Ten keys, Sno through LedgerName, which matches FlexCd_Columns of 10. This count includes
    ''' the Book_No key that is shared with the book grid.
    ''' </summary>
    Dim FlexCd_Columns As Integer = 10

    Dim FlexChq_Deposit_sno As String = "FlexChq_Deposit_sno"
    Dim FlexChq_Deposit_ChqNo As String = "FlexChq_Deposit_ChqNo"
    Dim FlexChq_Deposit_ChqAmt As String = "FlexChq_Deposit_ChqAmt"
    Dim FlexChq_Deposit_ChqDate As String = "FlexChq_Deposit_ChqDate"
    Dim FlexChq_Deposit_ChqBank As String = "FlexChq_Deposit_ChqBank"
    Dim FlexChq_Deposit_Select As String = "FlexChq_Deposit_Select"
    ''' <summary>
    ''' This key carries the FlexCd_ prefix, but it is not one of the FlexCd keys above. It
    ''' therefore does not share a column name with that detail grid.
    ''' </summary>
    Dim FlexChq_Deposit_Tran_No As String = "FlexCd_Tran_no"
    Dim FlexChq_Deposit_PartyCode As String = "FlexChq_Deposit_PartyCode"

    Dim FlexChq_Deposit_Columns As Integer = 7

    ''' <summary>
    ''' Eleven keys, Sno through Prefix, which matches FlexGv_columns of 11.
    ''' </summary>
    Dim FlexGv_Sno As String = "FlexGv_Sno"
    Dim FlexGv_Startno As String = "FlexGv_Startno"
    Dim FlexGv_EndNo As String = "FlexGv_EndNo"
    Dim FlexGv_Count As String = "FlexGv_Count"
    Dim FlexGv_Issued As String = "FlexGv_Issued"
    Dim FlexGv_Value As String = "FlexGv_Value"
    Dim FlexGv_Redeemed As String = "FlexGv_Redeemed"
    Dim FlexGv_FrmDt As String = "FlexGv_FrmDt"
    Dim FlexGv_ToDt As String = "FlexGv_ToDt"
    Dim FlexGv_Gvh_No As String = "FlexGv_Gvh_No"
    Dim FlexGv_Prefix As String = "FlexGv_Prefix"
    Dim FlexGv_columns As Integer = 11

    Dim FlexGvd_Sno As String = "FlexGvd_Sno"
    ''' <summary>
    ''' Three of these keys carry the FlexGv_ prefix. None of them equals a key in the FlexGv set,
    ''' so the two grids still have distinct column names.
    ''' </summary>
    Dim FlexGvd_Head_No As String = "FlexGv_Head_No"
    Dim FlexGvd_Serial_No As String = "FlexGv_Serial_No"
    Dim FlexGvd_Serial_Status As String = "FlexGv_Serial_Status"
    Dim FlexGvd_Value As String = "FlexGvd_Value"
    Dim FlexGvd_gvs_code As String = "FlexGvd_gvs_code"
    Dim FlexGvd_Prefix As String = "FlexGvd_Prefix"
    ''' <summary>
    ''' Seven keys, Sno through Prefix, which matches FlexGvd_columns of 7. The count includes the
    ''' three keys that carry the FlexGv_ prefix.
    ''' </summary>
    Dim FlexGvd_columns As Integer = 7

    Dim FlexGVI_sno As String = "FlexGVI_sno"
    Dim FlexGVI_SerialCode As String = "FlexGVI_SerialCode"
    Dim FlexGVI_SerialNo As String = "FlexGVI_SerialNo"
    Dim FlexGVI_Status As String = "FlexGVI_Status"
    ''' <summary>
    ''' The field and key differ here: the Status_Code field holds the key "FlexGVI_Status_Name".
    ''' </summary>
    Dim FlexGVI_Status_Code As String = "FlexGVI_Status_Name"
    ''' <summary>
    ''' This key starts "FlexGvI_" while its neighbours start "FlexGVI_". Reaching the column
    ''' through the field means no code has to repeat that exact casing.
    ''' </summary>
    Dim FlexGvI_Head_code As String = "FlexGvI_Head_code"
    Dim FlexGVI_Master_code As String = "FlexGVI_Master_code"
    Dim FlexGVI_Value As String = "FlexGVI_Value"
    Dim FlexGVI_ValidFrm As String = "FlexGVI_ValidFrm"
    Dim FlexGVI_ValidTo As String = "FlexGVI_ValidTo"
    ''' <summary>
    ''' Ten keys, sno through ValidTo, which matches FlexGVI_Columns of 10. The count includes the
    ''' Status_Code field with its Status_Name key.
    ''' </summary>
    Dim FlexGVI_Columns As Integer = 10

    ''' <summary>
    ''' Twelve keys, Sno through Batch_Code, which matches FlexBs_Columns of 12. Status and
    ''' Status_Code are separate columns.
    ''' </summary>
    Dim FlexBs_Sno As String = "FlexBs_Sno"
    Dim FlexBs_Selling As String = "FlexBs_Selling"
    Dim FlexBs_Mrp As String = "FlexBs_Mrp"
    Dim FlexBs_Batch_No As String = "FlexBs_Batch_No"
    Dim FlexBs_Pkd_Date As String = "FlexBs_Pkd_Date"
    Dim FlexBs_Exp_Date As String = "FlexBs_Exp_Date"
    Dim FlexBs_Cust_Offer As String = "FlexBs_Cust_Offer"
    Dim FlexBs_Book_Type As String = "FlexBs_Book_Type"
    Dim FlexBs_Stock As String = "FlexBs_Stock"
    Dim FlexBs_Status As String = "FlexBs_Status"
    Dim FlexBs_Status_Code As String = "FlexBs_Status_Code"
    Dim FlexBs_Batch_Code As String = "FlexBs_Batch_Code"
    Dim FlexBs_Columns As Integer = 12

    Dim FlexPch_Sno As String = "FlexPch_Sno"
    Dim FlexPch_Purc_No As String = "FlexPch_Purc_No"
    Dim FlexPch_Purc_Ref_No As String = "FlexPch_Purc_Ref_No"
    Dim FlexPch_Purc_Dt As String = "FlexPch_Purc_Dt"
    Dim FlexPch_Purc_Amt As String = "FlexPch_Purc_Amt"
    Dim FlexPch_Dist_Code As String = "FlexPch_Dist_Code"
    Dim FlexPch_Dist_Name As String = "FlexPch_Dist_Name"
    Dim FlexPch_Inv_No As String = "FlexPch_Inv_No"
    Dim FlexPch_Inv_Dt As String = "FlexPch_Inv_Dt"
    Dim FlexPch_Inv_Amt As String = "FlexPch_Inv_Amt"
    Dim FlexPch_Book_Type As String = "FlexPch_Book_Type"
    Dim FlexPch_Approved As String = "FlexPch_Approved"
    ''' <summary>
    ''' This counts the twelve keys, Sno through Approved.
    ''' </summary>
    Dim FlexPch_Columns As Integer = 12

    ''' <summary>
    ''' This set holds both the Selling, ROI and Profit keys and the NewSelling, NewROI and
    ''' NewProfit keys. Each pair therefore occupies two separate columns of the same row.
    ''' </summary>
    Dim FlexPcd_Sno As String = "FlexPcd_Sno"
    Dim FlexPcd_Purc_No As String = "FlexPcd_Purc_No"
    Dim FlexPcd_Purc_Sno As String = "FlexPcd_Purc_Sno"
    Dim FlexPcd_Item_Code As String = "FlexPcd_Item_Code"
    Dim FlexPcd_Item_Id As String = "FlexPcd_Item_Id"
    Dim FlexPcd_Item_Name As String = "FlexPcd_Item_Name"
    Dim FlexPcd_Decimal_Point As String = "FlexPcd_Decimal_Point"
    Dim FlexPcd_Qty As String = "FlexPcd_Qty"
    Dim FlexPcd_FreeQty As String = "FlexPcd_FreeQty"
    Dim FlexPcd_Selling As String = "FlexPcd_Selling"
    Dim FlexPcd_Selling_Type As String = "FlexPcd_Selling_Type"
    Dim FlexPcd_MRP As String = "FlexPcd_MRP"
    Dim FlexPcd_ROI As String = "FlexPcd_ROI"
    Dim FlexPcd_Profit As String = "FlexPcd_Profit"
    Dim FlexPcd_NewSelling As String = "FlexPcd_NewSelling"
    Dim FlexPcd_NewROI As String = "FlexPcd_NewROI"
    Dim FlexPcd_NewProfit As String = "FlexPcd_NewProfit"
    Dim FlexPcd_BatchDtl_Code As String = "FlexPcd_BatchDtl_Code"
    Dim FlexPcd_Batch_Code As String = "FlexPcd_Batch_Code"
    Dim FlexPcd_Pur_Net_Cost As String = "FlexPcd_Pur_Net_Cost"
    Dim FlexPcd_Batch_No As String = "FlexPcd_Batch_No"
    Dim FlexPcd_Exp_Dt As String = "FlexPcd_Exp_Dt"
    Dim FlexPcd_Pkd_Dt As String = "FlexPcd_Pkd_Dt"
    Dim FlexPcd_Cust_Offer As String = "FlexPcd_Cust_Offer"
    Dim FlexPcd_Variant_Code As String = "FlexPcd_Variant_Code"
    Dim FlexPcd_Stock_Conf As String = "FlexPcd_Stock_Conf"
    Dim FlexPcd_Columns As Integer = 25

    ''' <summary>
    ''' This set has no Sno key. Its 16 columns are exactly the 16 keys listed, Dist_Name through
    ''' NetCost.
    ''' </summary>
    Dim FlexPrv_Dist_Name As String = "FlexPrv_Dist_Name"
    Dim FlexPrv_GRNDt As String = "FlexPrv_GRNDt"
    Dim FlexPrv_GRNNo As String = "FlexPrv_GRNNo"
    Dim FlexPrv_InvDt As String = "FlexPrv_InvDt"
    Dim FlexPrv_InvNo As String = "FlexPrv_InvNo"
    Dim FlexPrv_Qty As String = "FlexPrv_Qty"
    Dim FlexPrv_Free As String = "FlexPrv_Free"
    Dim FlexPrv_Cost As String = "FlexPrv_Cost"
    Dim FlexPrv_Selling As String = "FlexPrv_Selling"
    Dim FlexPrv_Mrp As String = "FlexPrv_Mrp"
    Dim FlexPrv_ROIMRP As String = "FlexPrv_ROIMRP"
    Dim FlexPrv_profitMRP As String = "FlexPrv_profitMRP"
    Dim FlexPrv_DiscPerc As String = "FlexPrv_DiscPerc"
    Dim FlexPrv_VatPerc As String = "FlexPrv_VatPerc"
    Dim FlexPrv_CashDiscPerc As String = "FlexPrv_CashDiscPerc"
    Dim FlexPrv_NetCost As String = "FlexPrv_NetCost"
    Dim FlexPrv_Cols As Integer = 16


    ''' <summary>
    ''' Five keys, Sno through DistStatus, which matches FlexEs_Columns of 5.
    ''' </summary>
    Dim FlexEs_Sno As String = "FlexEs_Sno"
    Dim FlexEs_DistCode As String = "FlexEs_DistCode"
    Dim FlexEs_DistName As String = "FlexEs_DistName"
    Dim FlexEs_DistEmail As String = "FlexEs_DistEmail"
    Dim FlexEs_DistStatus As String = "FlexEs_DistStatus"
    Dim FlexEs_Columns As Integer = 5

    Dim FlexIPl_Sno As String = "FlexIPl_Sno"
    Dim FlexIPl_ItemCode As String = "FlexIPl_ItemCode"
    Dim FlexIPl_ItemId As String = "FlexIPl_ItemId"
    Dim FlexIPl_ItemName As String = "FlexIPl_ItemName"
    ''' <summary>
    ''' This field and its key both use an upper-case L, unlike the other FlexIPl_ names. VB
    ''' resolves field names without regard to case, but the key string keeps its exact casing.
    ''' </summary>
    Dim FlexIPL_Select As String = "FlexIPL_Select"
    Dim FlexIPl_columncount As Integer = 4
    Dim FlexACk_Sno As String = "FlexACk_Sno"
    Dim FlexAck_No As String = "FlexAck_No"
    Dim FlexAck_RefNo As String = "FlexAck_RefNo"
    Dim FlexAck_Date As String = "FlexAck_Date"
    Dim FlexAck_DistName As String = "FlexAck_DistName"
    Dim FlexAcK_DistType As String = "FlexAck_DistType"
    Dim FlexAck_InvNo As String = "FlexAck_InvNo"
    Dim FlexAck_InvDate As String = "FlexAck_InvDate"
    Dim FlexAck_Amt As String = "FlexAck_Amt"
    Dim FlexAck_GrnNo As String = "FlexAck_GrnNo"
    Dim FlexAck_GrnREfNo As String = "FlexAck_GrnREfNo"
    Dim FlexAck_GrnDate As String = "FlexAck_GrnDate"
    Dim FlexAck_GrnAmt As String = "FlexAck_GrnAmt"
    Dim FlexAck_GrnUser As String = "FlexAck_GrnUser"
    ''' <summary>
    ''' This counts the fourteen keys, Sno through GrnUser. The DistType field is spelled FlexAcK_
    ''' but its key is "FlexAck_DistType".
    ''' </summary>
    Dim FlexAck_Columnscount As Integer = 14

    ''' <summary>
    ''' This holds the same key string as FlexACk_Sno in the set above.
    ''' </summary>
    Dim FlexRR_Sno As String = "FlexACk_Sno"
    ''' <summary>
    ''' Thirteen keys, counting the shared Sno key, which matches FlexRR_Columnscount of 13.
    ''' </summary>
    Dim FlexRR_ItemCode As String = "FlexRR_ItemCode"
    Dim FlexRR_ItemId As String = "FlexRR_ItemId"
    Dim FlexRR_ITemName As String = "FlexRR_ITemName"
    Dim FlexRR_Distcode As String = "FlexRR_Distcode"
    Dim FlexRR_DistId As String = "FlexRR_DistId"
    Dim FlexRR_DistName As String = "FlexRR_DistName"
    Dim FlexRR_ItemSelling As String = "FlexRR_ItemSelling"
    Dim FlexRR_ItemMrp As String = "FlexRR_ItemMrp"
    Dim FlexRR_ItemQty As String = "FlexRR_ItemQty"
    Dim FlexRR_ItemBasic As String = "FlexRR_ItemBasic"
    Dim FlexRR_ItemNet As String = "FlexRR_ItemNet"
    Dim FlexRR_ITemBatch As String = "FlexRR_ITemBatch"
    Dim FlexRR_Columnscount As Integer = 13

    Dim FlexBE_Sno As String = "FlexBE_Sno"
    ''' <summary>
    ''' The current-price fields hold the keys "FlexBE_Selling" and "FlexBE_Mrp", with no Cur in
    ''' them.
    ''' </summary>
    Dim FlexBE_Cur_Selling As String = "FlexBE_Selling"
    Dim FlexBE_Cur_Mrp As String = "FlexBE_Mrp"
    Dim FlexBE_Batch_Code As String = "FlexBE_Batch_Code"
    Dim FlexBE_Eancode As String = "FlexBE_Eancode"
    Dim FlexBE_Cust_Offer As String = "FlexBE_Cust_Offer"
    Dim FlexBE_Pkd_Date As String = "FlexBE_Pkd_Date"
    ''' <summary>
    ''' This key is spelled "FlexBe_Exp_Date" with a lower-case e, while its neighbours use
    ''' "FlexBE_".
    ''' </summary>
    Dim FlexBe_Exp_Date As String = "FlexBe_Exp_Date"
    Dim FlexBE_Batch_Number As String = "FlexBE_Batch_Number"
    ''' <summary>
    ''' Nine keys, Sno through Batch_Number, which matches FlexBE_Columns of 9.
    ''' </summary>
    Dim FlexBE_Columns As Integer = 9

    Dim FlexVi_Sno As String = "FlexVi_Sno"
    Dim FlexVi_Size_Code As String = "FlexVi_Size_Code"
    Dim FlexVi_Size As String = "FlexVi_Size"
    Dim FlexVi_Qty As String = "FlexVi_Qty"

    Dim FlexVi_Selling As String = "FlexVi_Selling"
    Dim FlexVi_Mrp As String = "FlexVi_Mrp"

    ''' <summary>
    ''' Six keys, Sno, Size_Code, Size, Qty, Selling and Mrp, which matches FlexVi_Columns of 6.
    ''' </summary>
    Dim FlexVi_Columns As Integer = 6

    Dim FlexSa_Sno As String = "FlexSa_Sno"
    Dim FlexSa_Code As String = "FlexSa_Code"
    Dim FlexSa_Id As String = "FlexSa_Id"
    Dim FlexSa_Name As String = "FlexSa_Name"
    Dim FlexSa_BatchCode As String = "FlexSa_BatchCode"
    Dim FlexSa_BatchDtlCode As String = "FlexSa_BatchDtlCode"
    Dim FlexSa_Selling As String = "FlexSa_Selling"
    Dim FlexSa_MRP As String = "FlexSa_MRP"
    Dim FlexSa_Stock As String = "FlexSa_Stock"
    Dim FlexSa_Qty As String = "FlexSa_Qty"
    Dim FlexSa_IndQty As String = "FlexSa_IndQty"
    ''' <summary>
    ''' Eleven keys, Sno through IndQty, which matches FlexSa_columns of 11.
    ''' </summary>
    Dim FlexSa_columns As Integer = 11
    ''' <summary>
    ''' This is neither a key nor a column count. It is an integer size value of 120 kept with the
    ''' FlexSa set, and as an instance field it can be changed for one form alone.
    ''' </summary>
    Dim Flex_Sa_Branch_Width As Integer = 120
#End Region
#End Region

    ''' <summary>
    ''' All field initializers above have run by this point, so every control and helper object
    ''' already exists when InitializeComponent is called.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
