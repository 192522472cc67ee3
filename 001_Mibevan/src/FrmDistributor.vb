' Declares the controls and form-level state of a Windows Forms screen for creating and modifying
' distributor records. The controls are grouped by panel into general details, address, contact
' and registration, alongside a lookup list, a toolbar with general and search buttons, and a set
' of function-key buttons. Fields declared WithEvents let handler methods in this partial class
' attach through Handles clauses. State shared by the class's methods is kept here: the action
' type, a working DataView, a TIN-validation flag and the FromMaster property. Four constants give
' column positions within a grid.
Imports Bpartner.BpAddress
Imports Bpartner.BpLicense

Imports System.Data.SqlClient

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmDistributor
    Inherits System.Windows.Forms.Form

    '***************************************************************************
    '** Module Name        : Purc
    '** Form Name          : FrmDistributor.vb
    '** Form Description   : To Create and Modify Distributor
    '** Created Date       : 02 Nov 2016
    '***************************************************************************

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Function-key buttons, numbered FuncKey_1 to FuncKey_12 plus FuncKey_Type. Because they are
    ''' WithEvents, a Click handler can bind to each one by name, so renaming a button also means
    ''' updating its Handles clause.
    ''' </summary>
    Friend WithEvents FuncKey_11 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_12 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_1 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_2 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_10 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_3 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_4 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_5 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_6 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_9 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_8 As System.Windows.Forms.Button
    Friend WithEvents FuncKey_Type As System.Windows.Forms.Button
    ''' <summary>
    ''' Panel that holds the function-key buttons, so they can be shown, hidden or moved together.
    ''' </summary>
    Friend WithEvents GrpFuncKey As System.Windows.Forms.Panel
    Friend WithEvents FuncKey_7 As System.Windows.Forms.Button
    ''' <summary>
    ''' Top-level panels for the lookup tab and the general tab. The toolbar buttons Ts_Tab_Search
    ''' and Ts_Tab_General go with these two panels.
    ''' </summary>
    Friend WithEvents Panel_Tab_Lov As System.Windows.Forms.Panel
    Friend WithEvents Panel_Tab_General As System.Windows.Forms.Panel
    Friend WithEvents Panel_Register As System.Windows.Forms.Panel
    ''' <summary>
    ''' Registration-number inputs on Panel_Register. They use the Bp_TextBox type rather than the
    ''' standard TextBox.
    ''' </summary>
    Friend WithEvents TxtDistCst As ZendeNo.Bp_TextBox
    Friend WithEvents TxtDistTin As ZendeNo.Bp_TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    ''' <summary>
    ''' Contact details: one contact name, two phone numbers, two mobile numbers and an email
    ''' address.
    ''' </summary>
    Friend WithEvents Panel_Contact As System.Windows.Forms.Panel
    Friend WithEvents TxtDistEmail As ZendeNo.Bp_TextBox
    Friend WithEvents TxtDistMobile2 As ZendeNo.Bp_TextBox
    Friend WithEvents TxtDistMobile1 As ZendeNo.Bp_TextBox
    Friend WithEvents TxtDistPhone2 As ZendeNo.Bp_TextBox
    Friend WithEvents TxtDistPhone1 As ZendeNo.Bp_TextBox
    Friend WithEvents TxtDistContName As ZendeNo.Bp_TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    ''' <summary>
    ''' Address block with three address lines, place, city and pin, each a Bp_TextBox.
    ''' </summary>
    Friend WithEvents Panel_Address As System.Windows.Forms.Panel
    Friend WithEvents TxtDistPin As ZendeNo.Bp_TextBox
    Friend WithEvents TxtDistCity As ZendeNo.Bp_TextBox
    Friend WithEvents TxtDistPlace As ZendeNo.Bp_TextBox
    Friend WithEvents TxtDistAddr3 As ZendeNo.Bp_TextBox
    Friend WithEvents TxtDistAddr2 As ZendeNo.Bp_TextBox
    Friend WithEvents TxtDistAddr1 As ZendeNo.Bp_TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    ''' <summary>
    ''' Panel for the distributor's core fields: id, name, pay name, code, purchase type, default
    ''' payment and active status.
    ''' </summary>
    Friend WithEvents Panel_General As System.Windows.Forms.Panel
    Friend WithEvents TxtDistPayName As ZendeNo.Bp_TextBox
    Friend WithEvents TxtDistName As ZendeNo.Bp_TextBox
    Friend WithEvents TxtDistId As ZendeNo.Bp_TextBox
    Friend WithEvents CmbPurcType As System.Windows.Forms.ComboBox
    Friend WithEvents CmbDistDefPayment As System.Windows.Forms.ComboBox
    Friend WithEvents ChkDistStatus As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    ''' <summary>
    ''' Unlike most inputs on this form, the distributor code is a plain TextBox, so Bp_TextBox
    ''' behaviour does not apply to it.
    ''' </summary>
    Friend WithEvents TxtDistCode As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Ts As System.Windows.Forms.ToolStrip
    Friend WithEvents Ts_Tab_General As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Ts_Tab_Search As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' Lookup control for choosing an existing distributor, placed on the lookup tab.
    ''' </summary>
    Friend WithEvents Dist_Lov As ZendeNo.Bp_Lov
    ''' <summary>
    ''' Header and section titles use CButton instead of Label, one for each panel group.
    ''' </summary>
    Friend WithEvents Lblformhead As CButtonLib.CButton
    Friend WithEvents LblTitle_General As CButtonLib.CButton
    Friend WithEvents LblTitle_Address As CButtonLib.CButton
    Friend WithEvents LblTitle_Registration As CButtonLib.CButton
    Friend WithEvents LblTitle_Contact As CButtonLib.CButton
    Friend WithEvents MastToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents TxtDistCreditDays As ZendeNo.Bp_TextBox
    Friend WithEvents CmbDistType As System.Windows.Forms.ComboBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents CmbDistArea As System.Windows.Forms.ComboBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    ''' <summary>
    ''' Checked lists hold several selected weekdays, one for payment collection and one for
    ''' purchase orders, so a stored value must be able to represent more than one day.
    ''' </summary>
    Friend WithEvents ClbPaymColDays As System.Windows.Forms.CheckedListBox
    Friend WithEvents ClbPurOrdDays As System.Windows.Forms.CheckedListBox
    ''' <summary>
    ''' Contact grid. The DataGridViewTextBoxColumn fields declared around it are its columns, and
    ''' their order matters to any code that reads cells by index.
    ''' </summary>
    Friend WithEvents Dgv_Contact As Bp_Dgv
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' Formula entry kept as a plain TextBox, next to the tax and C-form inputs.
    ''' </summary>
    Friend WithEvents TxtDistFormula As System.Windows.Forms.TextBox
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CmbCstTax As System.Windows.Forms.ComboBox
    Friend WithEvents LblItemSalTax As System.Windows.Forms.Label
    Friend WithEvents ChkCform As System.Windows.Forms.CheckBox
    Friend WithEvents LblItemTaxInclusive As System.Windows.Forms.Label
    Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TxtDistLeadDays As ZendeNo.Bp_TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents DataGridViewTextBoxColumn7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ChkIsConsigne As System.Windows.Forms.CheckBox
    Friend WithEvents Lbl_IsConsigne As System.Windows.Forms.Label
    Friend WithEvents DataGridViewTextBoxColumn8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn9 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CmbState As System.Windows.Forms.ComboBox
    Friend WithEvents LblState As System.Windows.Forms.Label
    Friend WithEvents DataGridViewTextBoxColumn10 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TxtOrderDays As ZendeNo.Bp_TextBox
    Friend WithEvents LblorderDays As System.Windows.Forms.Label
    Friend WithEvents TxtreorderDays As ZendeNo.Bp_TextBox
    Friend WithEvents LblReorderDays As System.Windows.Forms.Label
    Friend WithEvents DataGridViewTextBoxColumn11 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn12 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn13 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn14 As System.Windows.Forms.DataGridViewTextBoxColumn

    '** declare All Local Variables here
    Dim ScreenCode As Integer 'Find Out the Current Screen Code
    ''' <summary>
    ''' Holds the current action, such as new or modify. Code that saves the record can branch on
    ''' it, so it has to be set before a save runs.
    ''' </summary>
    Dim ActionType As String 'To indicate that the Action is for New
    ''' <summary>
    ''' Guard flag that can stop row or column change handling from running while the form fills
    ''' grids in code.
    ''' </summary>
    Dim Allow_RowCol_Change As Boolean
    ''' <summary>
    ''' Working DataView held at form level so that filtering or lookups can reuse it across
    ''' methods.
    ''' </summary>
    Dim Temp_DataView As DataView
    ''' <summary>
    ''' Flag that decides whether TIN input is validated. A Boolean field starts as False until code
    ''' assigns it.
    ''' </summary>
    Dim Cfg_Validate_Tin As Boolean
    ''' <summary>
    ''' These controls are created with New when the form is constructed, not by the designer list
    ''' above. They exist from the start but only appear on screen once some container's Controls
    ''' collection adds them.
    ''' </summary>
    Dim TxtDistGstno As New ZendeNo.Bp_TextBox
    Dim LblDistPo As New Label
    ''' <summary>
    ''' Declared WithEvents, so a handler such as one for CheckedChanged can attach with Handles
    ''' even though the control is created in code.
    ''' </summary>
    Dim WithEvents ChkDistPo As New CheckBox
    Dim Lbltcs_perc As New Label
    Dim TxtTcsPerc As New ZendeNo.Bp_TextBox

    '** For Prop
    Private Prop_FromMaster As Boolean

    ''' <summary>
    ''' Column positions for a three-column layout: serial number at 0, caption at 1 and value at 2.
    ''' FlexDistMst_Count is 3, one more than the last index, so it gives the number of columns to
    ''' create.
    ''' </summary>
    Private Const FlexDistMst_Sno = 0
    Private Const FlexDistMst_Caption = 1
    Private Const FlexDistMst_Value = 2
    Private Const FlexDistMst_Count = 3

#Region "Properties set by the caller"
    ''' <summary>
    ''' FrmMain sets these on a new instance before it shows the form (Call_Menu).
    ''' </summary>
    Public Property FromMaster As Boolean
        Get
            ' Returns the backing field unchanged. A caller that never sets the property reads
            ' False, the Boolean default.
            Return Prop_FromMaster
        End Get
        Set(ByVal value As Boolean)
            Prop_FromMaster = value
        End Set
    End Property
#End Region
End Class
