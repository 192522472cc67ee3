' Declares the fields of a designer-built Windows Form: the controls placed by designer code, a
' further set of labels and inputs that are constructed with New when the form is constructed, and
' working fields for product, batch, pricing, shipping and audit values. Because the class is
' Partial, every field here is shared with the class's other parts, which assign and read them.
' The imports bring in the custom panel, text box, list and grid types used in the declarations.
' The last region groups string keys by grid, and each group ends in a count field.
Imports Bp_Panel
Imports ZendeNo
Imports System.ComponentModel
Imports Newtonsoft.Json

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmItemEancode
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers bind through Handles clauses. Assigning a new control to one of
    ''' these fields moves those handlers to the new instance and detaches them from the old one.
    ''' Friend makes each field reachable from anywhere in the same assembly.
    ''' </summary>
    Friend WithEvents Pan_Bot As Bp_Panel.Bp_Panel
    ''' <summary>
    ''' Bp_Dgv is the grid type the class also uses for Dgv_Comp and Dgv_AudDtl further down, so
    ''' handling code written for one grid can work with the others.
    ''' </summary>
    Friend WithEvents Dgv_ProdEancode As Bp_Dgv
    ''' <summary>
    ''' The numbered columns are declared out of numeric order. Only the order in which they are
    ''' added to a grid decides their on-screen position, not the order of these declarations.
    ''' </summary>
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Pan_Fill As Bp_Panel.Bp_Panel
    Friend WithEvents GrpFuncKey As System.Windows.Forms.Panel
    Friend WithEvents FuncKey_Type As System.Windows.Forms.Button
    Friend WithEvents FuncKey_7 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_8 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_9 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_10 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_11 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_12 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_1 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_2 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_3 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_4 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_5 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_6 As System.Windows.Forms.Button
    Friend WithEvents Pan_Lov As System.Windows.Forms.Panel
    Friend WithEvents Lov_Bp As ZendeNo.Bp_Lov
    Friend WithEvents Pan_Top As Bp_Panel.Bp_Panel
    Friend WithEvents TxtItemName As ZendeNo.Bp_TextBox
    ''' <summary>
    ''' TxtItemCode is a plain TextBox while TxtItemName beside it is a Bp_TextBox, so members that
    ''' exist only on Bp_TextBox are not available on this field.
    ''' </summary>
    Friend WithEvents TxtItemCode As System.Windows.Forms.TextBox
    Friend WithEvents LblSearch As System.Windows.Forms.Label
    ''' <summary>
    ''' Despite its Lbl prefix this field is a CButton, so it has button behaviour rather than Label
    ''' behaviour.
    ''' </summary>
    Friend WithEvents Lblformhead As CButtonLib.CButton
    Friend WithEvents DataGridViewTextBoxColumn8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Pan_Eancode As System.Windows.Forms.Panel
    Friend WithEvents Txt_Eancode As ZendeNo.Bp_TextBox
    Friend WithEvents LblEancode As System.Windows.Forms.Label
    Friend WithEvents Pan_Price As System.Windows.Forms.Panel
    Friend WithEvents Txt_Cost As ZendeNo.Bp_TextBox
    Friend WithEvents Lbl_Cost As System.Windows.Forms.Label
    Friend WithEvents Txt_MRP As ZendeNo.Bp_TextBox
    Friend WithEvents Lbl_Mrp As System.Windows.Forms.Label
    Friend WithEvents Txt_Selling As ZendeNo.Bp_TextBox
    Friend WithEvents Lbl_Selling As System.Windows.Forms.Label
    Friend WithEvents CmdUpdate As System.Windows.Forms.Button
    Friend WithEvents DataGridViewTextBoxColumn9 As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' TxtSellingType is a standard TextBox, not a Bp_TextBox like the price inputs around it.
    ''' </summary>
    Friend WithEvents TxtSellingType As System.Windows.Forms.TextBox
    Friend WithEvents DataGridViewTextBoxColumn10 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CmdDelete As System.Windows.Forms.Button
    Friend WithEvents DataGridViewTextBoxColumn11 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CmdSelect As System.Windows.Forms.Button
    Friend WithEvents DataGridViewTextBoxColumn12 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn13 As System.Windows.Forms.DataGridViewTextBoxColumn

    ''' <summary>
    ''' Until they are assigned, the numeric fields below hold 0, and the String, DataView and
    ''' object fields hold Nothing. Code that reads them first has to allow for that.
    ''' </summary>
    Private Prop_Item_Vs As Item_Vs_SubMast = Item_Vs_SubMast.IvsM_EanCode_Pricing
    ''' <summary>
    ''' Product and batch codes are 64-bit, so any variable or parameter that receives them must
    ''' also be Int64 or Long to avoid an overflow on large codes.
    ''' </summary>
    Private Prop_Product_Code As Int64
    Private Prop_Batch_Code As Int64
    Private Prop_Selling As Double
    Private Prop_Net_Price As Double
    Private Prop_Mrp As Double
    Private Prop_Shiping_Code As String
    Private Prop_Varaint_Dv As DataView
    Private Prop_Dist_code As Int64
    Private Prop_Audt_NAme As String
    Private Prop_Audit_Type As String
    Private Prop_Transaction As ClsTransaction.Transaction


    ''' <summary>
    ''' Field initializers run when the form is constructed, before the rest of the constructor
    ''' body, so Purc_Tran and Batch_Tran already exist when any later code touches them.
    ''' </summary>
    Private Purc_Tran As New Cls_Tran_Purchase
    ''' <summary>
    ''' Explicitly set to 0, which is also the default for an Integer field.
    ''' </summary>
    Private Cfg_WholeSale As Integer = 0

    Private Batch_Tran As New Cls_Tran_Batch
    ''' <summary>
    ''' Long and Int64 are the same type, so these codes can pass to and from Prop_Product_Code or
    ''' Prop_Batch_Code without conversion.
    ''' </summary>
    Private Batch_Dtl_Code As Long
    Private BatchSum_Code As Long

    ''' <summary>
    ''' Dim at class level declares a Private field. Without WithEvents these controls cannot use
    ''' Handles clauses, so any event on them has to be wired with AddHandler.
    ''' </summary>
    Dim Lbl_Varaint As New Label
    Dim Txt_Varaint As New Bp_TextBox
    Dim Lbl_Brand As New Label

    Dim Txt_Brand As New Bp_TextBox

    Dim Lbl_Style As New Label
    Dim Txt_Style As New Bp_TextBox

    Dim Lbl_Colour As New Label
    Dim Txt_Colour As New Bp_TextBox

    Dim Lbl_Size As New Label
    Dim Txt_Size As New Bp_TextBox

    Dim Lbl_Design As New Label
    Dim Txt_Design As New Bp_TextBox

    Dim Lbl_Stock As New Label
    Dim Txt_Stock As New Bp_TextBox

    Dim Lbl_ChqDate As New Label
    ''' <summary>
    ''' A DateTimePicker created without settings starts at the current date and time.
    ''' </summary>
    Dim Dtp_ChqDate As New DateTimePicker

    Dim Lbl_ChqAmt_Limit As New Label
    Dim Txt_ChqAmt_Limit As New Bp_TextBox

    Dim Lbl_Agent_Name As New Label
    Dim Txt_Agent_Name As New Bp_TextBox

    Dim Lbl_Agent_Comm_Perc As New Label
    Dim Txt_Agent_Comm_Perc As New Bp_TextBox

    ''' <summary>
    ''' Lbl_Agent_Remarks, Lbl_Uom, Lbl_Ship_Code and Lbl_Ship_Status have no Txt_ partner among
    ''' these fields. Cmb_Uom is the input for UOM.
    ''' </summary>
    Dim Lbl_Agent_Remarks As New Label

    Dim Lbl_Uom As New Label

    ''' <summary>
    ''' With the default DropDownStyle a ComboBox accepts typed text as well as list picks, so its
    ''' Text may hold a value that is not one of its Items.
    ''' </summary>
    Dim Cmb_Uom As New System.Windows.Forms.ComboBox

    ''' <summary>
    ''' The three wholesale labels and text boxes pair up by their digit: Lbl_Ws1 goes with Txt_Ws1,
    ''' and so on.
    ''' </summary>
    Dim Lbl_Ws1 As New Label
    Dim Lbl_Ws2 As New Label
    Dim Lbl_Ws3 As New Label

    Dim Txt_Ws1 As New Bp_TextBox
    Dim Txt_Ws2 As New Bp_TextBox
    Dim Txt_Ws3 As New Bp_TextBox


    Dim Lbl_Ship_Code As New Label

    Dim Lbl_Ship_Name As New Label
    Dim Txt_Ship_Name As New Bp_TextBox

    Dim Lbl_Ship_Adr1 As New Label
    Dim Txt_Ship_Adr1 As New Bp_TextBox


    Dim Lbl_Ship_Adr2 As New Label
    Dim Txt_Ship_Adr2 As New Bp_TextBox

    Dim Lbl_Ship_Adr3 As New Label
    Dim Txt_Ship_Adr3 As New Bp_TextBox


    Dim Lbl_Ship_Place As New Label
    Dim Txt_Ship_Place As New Bp_TextBox

    Dim Lbl_Ship_City As New Label
    Dim Txt_Ship_City As New Bp_TextBox

    Dim Lbl_Ship_Pin As New Label
    Dim Txt_Ship_Pin As New Bp_TextBox

    Dim Lbl_Ship_LandMark As New Label
    Dim Txt_Ship_LandMark As New Bp_TextBox

    Dim Lbl_Ship_Mobile As New Label
    Dim Txt_Ship_Mobile As New Bp_TextBox

    Dim Lbl_Ship_Status As New Label
    Dim Lbl_Ship_Area As New Label
    Dim Cmb_Ship_Area As New System.Windows.Forms.ComboBox

    Dim Lbl_Imei As New Label
    Dim Lbl_Battery As New Label
    Dim Lbl_Charger As New Label
    Dim Lbl_Serial As New Label
    Dim Lbl_Status As New Label

    Dim Txt_Imei As New Bp_TextBox
    Dim Txt_Battery As New Bp_TextBox
    Dim Txt_Charger As New Bp_TextBox
    Dim Txt_Serial As New Bp_TextBox
    ''' <summary>
    ''' This is a Label rather than a text box, so the status it shows can only be set from code,
    ''' not typed by the user.
    ''' </summary>
    Dim lbl_Status_Dynamic As New Label

    ''' <summary>
    ''' A CheckBox created with New starts unchecked.
    ''' </summary>
    Dim Chk_ChqExc_Month As New CheckBox
    Dim LblChq_month As New Label

    ''' <summary>
    ''' A DataView built with New has no Table and a Count of 0 until a table is assigned, so row
    ''' access before that finds nothing.
    ''' </summary>
    Private Dv_SubMast As New DataView
    ''' <summary>
    ''' This field is declared As Object, so member calls made through it are late-bound and
    ''' resolved only at run time.
    ''' </summary>
    Private Obj_Bfr_Lov As Object

    ''' <summary>
    ''' These grids are created with New rather than by the designer, so their columns and placement
    ''' exist only once code sets them up.
    ''' </summary>
    Private Dgv_Comp As New Bp_Dgv
    Private Dgv_AudDtl As New Bp_Dgv

#Region "Flex Structure"
    ''' <summary>
    ''' Every field in this region is Private through Dim.
    ''' </summary>
    Dim FlexHis_Sno As String = "FlexHis_Sno"
    Dim FlexHis_Tran_Date As String = "FlexHis_Tran_Date"
    Dim FlexHis_Tran_RefNo As String = "FlexHis_Tran_RefNo"
    Dim FlexHis_Tran_Type As String = "FlexHis_Tran_Type"
    Dim FlexHis_Qty As String = "FlexHis_Qty"
    Dim FlexHis_Bal As String = "FlexHis_Bal"
    Dim FlexHis_MRP As String = "FlexHis_MRP"
    Dim FlexHis_Selling As String = "FlexHis_Selling"
    Dim FlexHis_Cost As String = "FlexHis_Cost"
    Dim FlexHis_Party As String = "FlexHis_party"
    Dim FlexHis_Inv_Dt As String = "FlexHis_Inv_Dt"
    Dim FlexHis_Inv_No As String = "FlexHis_Inv_No"
    ''' <summary>
    ''' FlexHis_Cols and FlexShip_Cols are String, while the later _Cols fields are Integer. Keep
    ''' this in mind wherever they are compared or used in arithmetic.
    ''' </summary>
    Dim FlexHis_Cols As String = 12

    ''' <Shipping>
    ''' </Shipping>
    Dim FlexShip_Sno As String = "FlexShip_Sno"
    ''' <summary>
    ''' Each key in this group holds text equal to its own field name, and the count of 7 below
    ''' matches the seven keys.
    ''' </summary>
    Dim FlexShip_Code As String = "FlexShip_Code"
    Dim FlexShip_Contact As String = "FlexShip_Contact"
    Dim FlexShip_Address As String = "FlexShip_Address"
    Dim FlexShip_Address_raw As String = "FlexShip_Address_raw"
    Dim FlexShip_Mobile As String = "FlexShip_Mobile"
    Dim FlexShip_Status As String = "FlexShip_Status"
    Dim FlexShip_Cols As String = 7

    ''' <Item Company>
    ''' </Item Company>
    Dim FlexItemComp_Sno As String = "FlexItemComp_Sno"
    Dim FlexItemComp_Name As String = "FlexItemComp_Name"
    Dim FlexItemLoca_Name As String = "FlexItemLoca_Name"
    Dim FlexItem_Batch_Selling As String = "FlexItem_Batch_Selling"
    Dim FlexItem_Batch_Mrp As String = "FlexItem_Batch_Mrp"
    Dim FlexItem_Stock As String = "FlexItem_Stock"
    ''' <summary>
    ''' The six FlexItem keys above match this count of 6.
    ''' </summary>
    Dim FlexItem_cols As Integer = 6

    ''' <Serial>
    ''' </Serial>
    Dim FlexSer_Sno As String = "FlexSer_Sno"
    Dim FlexSer_SerNo As String = "FlexSer_SerNo"
    Dim FlexSer_ItemCode As String = "FlexSer_ItemCode"
    Dim FlexSer_IMEI_No As String = "FlexSer_IMEI_No"
    Dim FlexSer_Batery_No As String = "FlexSer_Batery_No"
    Dim FlexSer_Charger_No As String = "FlexSer_Charger_No"
    Dim FlexSer_Serial_No As String = "FlexSer_Serial_No"
    Dim FlexSer_TranType As String = "FlexSer_TranType"
    Dim FlexSer_Party As String = "FlexSer_Party"
    Dim FlexSer_TranDate As String = "FlexSer_TranDate"
    Dim FlexSer_Age As String = "FlexSer_Age"
    Dim FlexSer_NetCost As String = "FlexSer_NetCost"
    Dim FlexSer_Selling As String = "FlexSer_Selling"
    Dim FlexSer_Mrp As String = "FlexSer_Mrp"
    Dim FlexSer_Cols As Integer = 10

    ''' <Weight>
    ''' </Weight>

    Dim FlexWg_Sno As String = "FlexWg_Sno"
    ''' <summary>
    ''' The weight keys number six, matching FlexWg_Cols.
    ''' </summary>
    Dim FlexWg_BatchDtl_Code As String = "FlexWg_BatchDtl_Code"
    Dim FlexWg_Weight As String = "FlexWg_Weight"
    Dim FlexWg_Cost As String = "FlexWg_Cost"
    Dim FlexWg_Selling As String = "FlexWg_Selling"
    Dim FlexWg_Mrp As String = "FlexWg_Mrp"
    Dim FlexWg_Cols As Integer = 6

    ''' <summary>
    ''' The damage group has eight keys, from FlexDmg_Slno to FlexDmg_ItemNet, which matches
    ''' FlexDmg_Cols.
    ''' </summary>
    Dim FlexDmg_Slno As String = "FlexDmg_Slno"

    Dim FlexDmg_No As String = "FlexDmg_No"
    Dim FlexDmg_Date As String = "FlexDmg_Date"
    Dim FlexDmg_ItemId As String = "FlexDmg_ItemId"
    Dim FlexDmg_ItemName As String = "FlexDmg_ItemName"
    Dim FlexDmg_ItemQty As String = "FlexDmg_ItemQty"
    Dim FlexDmg_ItemMrp As String = "FlexDmg_ItemMrp"
    Dim FlexDmg_ItemNet As String = "FlexDmg_ItemNet"

    Dim FlexDmg_Cols As Integer = 8

    ''' <Audit detail>
    ''' </Audit detail>

    Dim FlexAud_Slno As String = "FlexDmg_Slno"
    Dim FlexAud_Aud_No As String = "FlexAud_Aud_No"
    Dim FlexAud_Date As String = "FlexAud_Date"
    Dim FlexAud_Time As String = "FlexAud_Time"
    Dim FlexAud_User As String = "FlexAud_User"
    Dim FlexAud_Counter As String = "FlexAud_Counter"
    ''' <summary>
    ''' The audit header group counts six keys, from FlexAud_Slno to FlexAud_Counter.
    ''' </summary>
    Dim FlexAud_Cols As Integer = 6

    ''' <Audit Control detail>
    ''' </Audit Control detail>
    Dim FlexAud_Ctrl_Sno As String = "FlexAud_Ctrl_Sno"
    Dim FlexAud_Ctrl_Name As String = "FlexAud_Ctrl_Name"
    Dim FlexAud_Ctrl_old As String = "FlexAud_Ctrl_old"
    Dim FlexAud_Ctrl_New As String = "FlexAud_Ctrl_New"
    Dim FlexAud_Ctrl_Audno As String = "FlexAud_Ctrl_Audno"
    ''' <summary>
    ''' The five audit control keys, from Sno to Audno, match this count.
    ''' </summary>
    Dim FlexAud_ctrl_Cols As Integer = 5

    ''' <Uom detail>
    ''' </Uom detail>

    Dim FlexUOm_Slno As String = "FlexUOm_Slno"
    ''' <summary>
    ''' The text this field holds is FlexUom_Code, not its own field name, so lookups must go
    ''' through the field and not a string written out by hand.
    ''' </summary>
    Dim FlexUom_UomCode As String = "FlexUom_Code"
    Dim FlexUom_UomName As String = "FlexUom_UomName"
    Dim FlexUom_UomSelling As String = "FlexUom_UomSelling"
    Dim FlexUom_UomMrp As String = "FlexUom_UomMrp"
    Dim FlexUom_UomWs1 As String = "FlexUom_UomWs1"
    Dim FlexUom_UomWs2 As String = "FlexUom_UomWs2"
    Dim FlexUom_UomWs3 As String = "FlexUom_UomWs3"
    Dim FlexUom_BatchCode As String = "FlexUom_BatchCode"
    Dim FlexUom_Cost As String = "FlexUom_Cost"
    ''' <summary>
    ''' The ten UOM keys above, from FlexUOm_Slno to FlexUom_Cost, match this count of 10.
    ''' </summary>
    Dim FlexUom_UomCols As Integer = 10
#End Region

End Class
