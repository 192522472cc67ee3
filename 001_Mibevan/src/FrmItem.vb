' Declares a designer-generated Windows Forms class that mostly pairs a Label with an input
' control (ComboBox, CheckBox or ZendeNo.Bp_TextBox) for each field of an item record, plus
' private fields for screen state, configuration values, two Cls_Lov helpers and a grid panel with
' OK and Cancel buttons. Two public properties, FromMaster and Distcode, read and write private
' backing fields with no validation and no events, so a caller can set them on a new instance. The
' Imports let code in the class use SqlClient and System.Math members without qualifying them.
Imports System.Data.SqlClient
Imports System.Math
Imports Bp_Panel.Commonds.Combotexts
Imports CButtonLib

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmItem
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Every control below is Friend WithEvents, so any code in the same assembly can reach it, and
    ''' VB turns each field into a property so that Handles clauses stay attached if the field is
    ''' reassigned.
    ''' </summary>
    Friend WithEvents LblItemInter As System.Windows.Forms.Label
    Friend WithEvents CmbItemMinor As System.Windows.Forms.ComboBox
    Friend WithEvents LblItemMinor As System.Windows.Forms.Label
    Friend WithEvents CmbItemMajor As System.Windows.Forms.ComboBox
    Friend WithEvents LblItemMajor As System.Windows.Forms.Label
    Friend WithEvents CmbItemBrand As System.Windows.Forms.ComboBox
    Friend WithEvents LblItemBrand As System.Windows.Forms.Label
    Friend WithEvents CmbItemMfr As System.Windows.Forms.ComboBox
    Friend WithEvents LblItemMfr As System.Windows.Forms.Label
    ''' <summary>
    ''' Numeric and code entries use ZendeNo.Bp_TextBox rather than the standard TextBox, so any
    ''' input rules on them come from that type, not from these declarations.
    ''' </summary>
    Friend WithEvents TxtItemMinROI As ZendeNo.Bp_TextBox
    Friend WithEvents LblItemMinROI As System.Windows.Forms.Label
    Friend WithEvents TxtItemMrp As ZendeNo.Bp_TextBox
    Friend WithEvents LblItemMrp As System.Windows.Forms.Label
    Friend WithEvents TxtItemNetCost As ZendeNo.Bp_TextBox
    Friend WithEvents LblItemNetCost As System.Windows.Forms.Label
    Friend WithEvents TxtItemBasicCost As ZendeNo.Bp_TextBox
    Friend WithEvents LblItemBasicCost As System.Windows.Forms.Label
    Friend WithEvents TxtItemSelling As ZendeNo.Bp_TextBox
    Friend WithEvents LblItemSelling As System.Windows.Forms.Label
    Friend WithEvents CmbItemDistributor As System.Windows.Forms.ComboBox
    Friend WithEvents LblItemDistributor As System.Windows.Forms.Label
    ''' <summary>
    ''' Each flag has its own Label declared right after its CheckBox; keep the pairs together when
    ''' adding a flag so the Label can be matched to its control.
    ''' </summary>
    Friend WithEvents ChkItemRateEdit As System.Windows.Forms.CheckBox
    Friend WithEvents LblItemRateEdit As System.Windows.Forms.Label
    Friend WithEvents ChkItemWeighable As System.Windows.Forms.CheckBox
    Friend WithEvents LblItemWeighable As System.Windows.Forms.Label
    Friend WithEvents ChkItemBarPrint As System.Windows.Forms.CheckBox
    Friend WithEvents LblItemBarPrint As System.Windows.Forms.Label
    Friend WithEvents ChkItemNegStock As System.Windows.Forms.CheckBox
    Friend WithEvents LblItemNegStock As System.Windows.Forms.Label
    Friend WithEvents LblBulkItem As System.Windows.Forms.Label
    Friend WithEvents TxtItemWeight As ZendeNo.Bp_TextBox
    Friend WithEvents LblItemWeight As System.Windows.Forms.Label
    Friend WithEvents TxtItemEancode As ZendeNo.Bp_TextBox
    Friend WithEvents LblItemEancode As System.Windows.Forms.Label
    Friend WithEvents CmbItemUom As System.Windows.Forms.ComboBox
    Friend WithEvents LblItemUom As System.Windows.Forms.Label
    Friend WithEvents TxtItemMinShelfLife As ZendeNo.Bp_TextBox
    Friend WithEvents LblItemMinShelfLife As System.Windows.Forms.Label
    Friend WithEvents TxtItemShelfLife As ZendeNo.Bp_TextBox
    Friend WithEvents LblItemShelfLife As System.Windows.Forms.Label
    Friend WithEvents CmbItemExpConf As System.Windows.Forms.ComboBox
    Friend WithEvents LblItemExpConf As System.Windows.Forms.Label
    Friend WithEvents CmbItemPkdConf As System.Windows.Forms.ComboBox
    Friend WithEvents LblItemPkdConf As System.Windows.Forms.Label
    Friend WithEvents ChkItemBatchConf As System.Windows.Forms.CheckBox
    Friend WithEvents LblItemBatchConf As System.Windows.Forms.Label
    Friend WithEvents ChkItemRemind As System.Windows.Forms.CheckBox
    Friend WithEvents TxtItemRemindQty As ZendeNo.Bp_TextBox
    Friend WithEvents LblItemRemindQty As System.Windows.Forms.Label
    Friend WithEvents LblItemRemind As System.Windows.Forms.Label
    Friend WithEvents TxtItemDecimal As ZendeNo.Bp_TextBox
    Friend WithEvents LblItemDecimal As System.Windows.Forms.Label
    Friend WithEvents TxtItemMaxStk As ZendeNo.Bp_TextBox
    Friend WithEvents LblItemMaxStk As System.Windows.Forms.Label
    Friend WithEvents TxtItemMinStk As ZendeNo.Bp_TextBox
    Friend WithEvents LblItemMinStk As System.Windows.Forms.Label
    Friend WithEvents TxtItemShelf As ZendeNo.Bp_TextBox
    Friend WithEvents LblItemShelf As System.Windows.Forms.Label
    Friend WithEvents TxtItemRack As ZendeNo.Bp_TextBox
    Friend WithEvents LblItemRack As System.Windows.Forms.Label
    Friend WithEvents CmbItemBulk As System.Windows.Forms.ComboBox
    Friend WithEvents ChkItemSingleSelling As System.Windows.Forms.CheckBox
    Friend WithEvents LblItemSingleSelling As System.Windows.Forms.Label
    Friend WithEvents ChkItemLoyalty As System.Windows.Forms.CheckBox
    Friend WithEvents LblItemLoyalty As System.Windows.Forms.Label
    ''' <summary>
    ''' ToolStripLabel2 is declared as a ToolStripSeparator despite its name, so it has the
    ''' separator's members, not a ToolStripLabel's.
    ''' </summary>
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Ts_Tab_Eancode As System.Windows.Forms.ToolStripButton
    Friend WithEvents Panel_Tab_Eancode As System.Windows.Forms.Panel
    ''' <summary>
    ''' Eancode_Lov is a ZendeNo.Bp_Lov, declared next to the tab button and panel that share the
    ''' Eancode name.
    ''' </summary>
    Friend WithEvents Eancode_Lov As ZendeNo.Bp_Lov
    Friend WithEvents TxtItemLngPrintName As ZendeNo.Bp_TextBox
    Friend WithEvents CmbItemCompany As System.Windows.Forms.ComboBox
    Friend WithEvents LblCompany As System.Windows.Forms.Label
    Friend WithEvents TxtItemDiscPerc As ZendeNo.Bp_TextBox
    Friend WithEvents LblItemDiscPerc As System.Windows.Forms.Label
    Friend WithEvents CmbItemFloor As System.Windows.Forms.ComboBox
    Friend WithEvents LblItemFloor As System.Windows.Forms.Label
    Friend WithEvents CmbItemDiscType As System.Windows.Forms.ComboBox
    Friend WithEvents LblItemWarranty As System.Windows.Forms.Label
    Friend WithEvents ChqitemCustomerid As System.Windows.Forms.CheckBox
    Friend WithEvents LblitemWarrantymonths As System.Windows.Forms.Label
    Friend WithEvents ChqItemWarranty As System.Windows.Forms.CheckBox
    Friend WithEvents TxtItemWarranty As ZendeNo.Bp_TextBox
    Friend WithEvents LblCustomerId As System.Windows.Forms.Label
    Friend WithEvents TxtItemCommodity As ZendeNo.Bp_TextBox
    Friend WithEvents Lblitemcommodity As System.Windows.Forms.Label
    Friend WithEvents ChkItemMeter As System.Windows.Forms.CheckBox
    Friend WithEvents LblItemMeter As System.Windows.Forms.Label
    Friend WithEvents CmbDistDept As System.Windows.Forms.ComboBox
    Friend WithEvents LblDistDept As System.Windows.Forms.Label
    Friend WithEvents CmbItemSerialType As System.Windows.Forms.ComboBox
    Friend WithEvents LblItemSerialtype As System.Windows.Forms.Label
    Friend WithEvents ChkItemnonSales As System.Windows.Forms.CheckBox
    Friend WithEvents LblItemnonSales As System.Windows.Forms.Label
    Friend WithEvents CmbItemKitchen As System.Windows.Forms.ComboBox
    Friend WithEvents LblItemKitchen As System.Windows.Forms.Label
    Friend WithEvents TxtItemStock As ZendeNo.Bp_TextBox
    Friend WithEvents LblItemStock As System.Windows.Forms.Label
    Friend WithEvents ChkItemKitchen As System.Windows.Forms.CheckBox
    Friend WithEvents Lblkitchen As System.Windows.Forms.Label
    Friend WithEvents LblItemReceipes As System.Windows.Forms.Label
    Friend WithEvents TxtItemReceipe As ZendeNo.Bp_TextBox
    Friend WithEvents LblItemAcPrice As System.Windows.Forms.Label
    Friend WithEvents TxtItemAcPrice As ZendeNo.Bp_TextBox
    Friend WithEvents TxtItemDelivPrice As ZendeNo.Bp_TextBox
    Friend WithEvents LblitemDelivPrice As System.Windows.Forms.Label
    Friend WithEvents ChkItemDiscount As System.Windows.Forms.CheckBox
    Friend WithEvents LblitemallowDiscount As System.Windows.Forms.Label
    Friend WithEvents TxtLevyAmt As ZendeNo.Bp_TextBox
    Friend WithEvents LblLevy As System.Windows.Forms.Label
    Friend WithEvents ChkItemEcommerce As System.Windows.Forms.CheckBox
    Friend WithEvents LblitemEcom As System.Windows.Forms.Label
    Friend WithEvents TxtHsnDesc As ZendeNo.Bp_TextBox
    Friend WithEvents TxtAddlCessamt As ZendeNo.Bp_TextBox
    Friend WithEvents lbladdlcess As System.Windows.Forms.Label
    Friend WithEvents ChkSalesman As System.Windows.Forms.CheckBox
    Friend WithEvents lbl_salesman As System.Windows.Forms.Label
    Friend WithEvents txt_Recycle As ZendeNo.Bp_TextBox
    Friend WithEvents lblrecycle As System.Windows.Forms.Label
    Friend WithEvents cmbinvflowtype As System.Windows.Forms.ComboBox
    Friend WithEvents lblinvflowtype As System.Windows.Forms.Label

    ''' <summary>
    ''' Dim at class level declares Private fields, so only FrmItem can reach them; the numeric ones
    ''' start at 0, the Booleans at False, and the String, DataView and Cls_Lov ones at Nothing
    ''' until assigned.
    ''' </summary>
    Dim ScreenCode As Integer
    Dim ActionType As String
    Dim Load_Existing As Boolean
    Dim Temp_DataView As DataView
    Dim Item_commodity_lov As Cls_Lov
    ''' <summary>
    ''' Audit_Master_code is a Long, unlike the Integer fields around it, so it can hold values
    ''' above Integer's limit of 2,147,483,647.
    ''' </summary>
    Dim Audit_Master_code As Long
    Dim Cfg_Edit_Item_Code As Integer
    Dim Cfg_Catelog_path As String
    Dim Cfg_Levy_Applicable As Integer
    Dim Prop_FromMaster As Boolean
    Dim Prop_DistCode As Integer
    Dim Item_List_lov As Cls_Lov
    ''' <summary>
    ''' As New creates these objects when each FrmItem is constructed, after the base Form
    ''' constructor and before the constructor body runs, so they exist before any Load handler;
    ''' WithEvents on Pnl_Dgv lets Handles clauses bind to it.
    ''' </summary>
    Friend WithEvents Pnl_Dgv As New System.Windows.Forms.Panel
    Dim Dgv_Out As New Bp_Dgv
    ''' <summary>
    ''' The DgvOut_ strings stay Nothing and DgvOut_columns stays 0 until assigned, so any code that
    ''' uses them as column names or counts must run after that assignment.
    ''' </summary>
    Dim DgvOut_Sno As String
    Dim DgvOut_Code As String
    Dim DgvOut_id As String
    Dim DgvOut_Name As String
    Dim DgvOut_Select As String
    Dim DgvOut_columns As Integer
    Dim Out_Dw As DataView
    ''' <summary>
    ''' But_ok and But_cancel are plain fields without WithEvents, so Handles clauses cannot bind to
    ''' them and their click handlers must be attached with AddHandler.
    ''' </summary>
    Dim But_ok As New Button
    Dim But_cancel As New Button
    Friend WithEvents cmbItemoutlet As New System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Lblitemoutlet is Private, unlike the Friend controls above, so code elsewhere in the
    ''' assembly cannot reach it, even though it is paired with the Friend combo box cmbItemoutlet.
    ''' </summary>
    Private Lblitemoutlet As New Label
#Region "Properties set by the caller"
    ''' <summary>
    ''' FrmMain sets these on a new instance before it shows the form (Call_Menu).
    ''' </summary>
    Public Property FromMaster As Boolean
        Get
            ' Returns the backing field as is; if no caller ever set it, the value is False.
            Return Prop_FromMaster
        End Get
        Set(ByVal value As Boolean)
            ' Stores the value with no check and no notification, so it takes effect only for code
            ' that reads FromMaster after this assignment.
            Prop_FromMaster = value
        End Set
    End Property
    ''' <summary>
    ''' Distcode follows the same pattern; because its backing field is an Integer that starts at 0,
    ''' a value of 0 cannot be told apart from a caller that never set the property.
    ''' </summary>
    Public Property Distcode As Integer
        Get
            ' Returns Prop_DistCode unchanged, for example 0 on a fresh instance.
            Return Prop_DistCode
        End Get
        Set(ByVal value As Integer)
            ' Accepts any Integer, including zero and negative values, and overwrites the previous
            ' value.
            Prop_DistCode = value
        End Set
    End Property
#End Region
End Class
