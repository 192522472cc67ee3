' Declares the designer half of a Windows Forms stock-update window: the grid, panels,
' function-key buttons, list pickers and location combo boxes, plus the private state the form's
' logic reads and writes. Two public properties let the creating code set the transaction type and
' a master-origin flag on a new instance. Those values sit in plain backing fields with no
' validation or side effects. A second set of labels, combo boxes, buttons, a text box and
' report-filter objects is created when the instance is constructed. These are separate from the
' designer-declared controls.
Imports System.Xml.XPath
Imports Excel = Microsoft.Office.Interop.Excel


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FrmStockUpdate
    Inherits System.Windows.Forms.Form

    '-------------------------------------------------------------------------------------
    '------------------------------- Stock Update Form -----------------------------------
    '-------------------------------------------------------------------------------------

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each WithEvents field allows methods with a Handles clause on this control to be wired
    ''' automatically. Assigning a different object to the field moves those handlers to the new
    ''' object and unhooks them from the old one.
    ''' </summary>
    Friend WithEvents DataGridViewTextBoxColumn9 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Lblformhead As CButtonLib.CButton
    Friend WithEvents DataGridViewTextBoxColumn10 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn11 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn12 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn20 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn13 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn21 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn19 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn22 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn18 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn14 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn15 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn17 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn16 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn30 As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' Pan_Top, Pan_Fill and Pan_Bot are separate panels. Renaming or retyping any of them means
    ''' changing every Handles clause that names it.
    ''' </summary>
    Friend WithEvents Pan_Fill As System.Windows.Forms.Panel
    ''' <summary>
    ''' Bp_Item is typed as the custom Bp_dataGridView rather than the stock DataGridView. Code that
    ''' uses it can therefore rely on members that only that class declares.
    ''' </summary>
    Friend WithEvents Bp_Item As Bp_dataGridView
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn31 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn235 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn23 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn227 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn220 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn213 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn206 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn281 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn199 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn192 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn185 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn178 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn171 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn164 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn157 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn150 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn143 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn136 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn129 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn122 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn115 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn108 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn101 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn94 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn87 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn80 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn73 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn65 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn57 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn50 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn68 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn61 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn44 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn41 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn38 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn35 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn34 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn29 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn28 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn27 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn26 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn25 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn24 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn32 As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' FuncKey_1 to FuncKey_12 and FuncKey_Type are separate Button fields, not an array. Each one
    ''' needs its own Handles entry or AddHandler call.
    ''' </summary>
    Friend WithEvents Pan_Top As System.Windows.Forms.Panel
    Friend WithEvents FuncKey_Type As System.Windows.Forms.Button
    Friend WithEvents FuncKey_7 As System.Windows.Forms.Button
    Friend WithEvents Pan_Bot As System.Windows.Forms.Panel
    Friend WithEvents GrpFuncKey As System.Windows.Forms.Panel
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
    ''' <summary>
    ''' Lov_Item, Lov_HoldTran and Lov_Batch share the Bp_Lov type. Lov_HoldTran_Dtl is a plain
    ''' DataGridView declared alongside them.
    ''' </summary>
    Friend WithEvents Lov_Item As ZendeNo.Bp_Lov
    Friend WithEvents Pan_Lov As System.Windows.Forms.Panel
    Friend WithEvents Lov_HoldTran_Dtl As System.Windows.Forms.DataGridView
    Friend WithEvents Lov_HoldTran As ZendeNo.Bp_Lov
    Friend WithEvents DataGridViewTextBoxColumn33 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn36 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Lov_Batch As ZendeNo.Bp_Lov
    Friend WithEvents DataGridViewTextBoxColumn37 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn39 As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' ChkShowZeroBatch is an ordinary CheckBox. Its Checked value is False until it is set
    ''' elsewhere.
    ''' </summary>
    Friend WithEvents ChkShowZeroBatch As System.Windows.Forms.CheckBox
    Friend WithEvents DataGridViewTextBoxColumn40 As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' CmbToLoca and CmbFromLoca each have their own label field. Moving or renaming a combo box
    ''' does not update its label.
    ''' </summary>
    Friend WithEvents CmbToLoca As System.Windows.Forms.ComboBox
    Friend WithEvents LblToLoca As System.Windows.Forms.Label
    Friend WithEvents CmbFromLoca As System.Windows.Forms.ComboBox
    Friend WithEvents LblFromLoca As System.Windows.Forms.Label
    Friend WithEvents DataGridViewTextBoxColumn42 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn43 As System.Windows.Forms.DataGridViewTextBoxColumn

    ''' <summary>
    ''' Class-level Dim declarations are Private. Until assigned, the Integer fields hold 0, the
    ''' Boolean holds False, and Prop_SystemDate holds Date.MinValue, so a zero code cannot be told
    ''' apart from one that was never set.
    ''' </summary>
    Dim Prop_Tran_Type As ClsTransaction.Transaction
    Dim Prop_Voucher_Code As Integer
    Dim Prop_BookTypeCode As Integer
    Dim Prop_SystemDate As Date
    Dim Prop_FromMaster As Boolean
    Dim Prop_Multiple_Company_Code As Integer
    Dim Prop_Multiple_Location_Code As Integer

    ''' <summary>
    ''' These controls are created by the field initialisers when the instance is constructed, not
    ''' by the designer. They are not WithEvents, so they cannot use Handles clauses and need
    ''' AddHandler to receive events.
    ''' </summary>
    Private LblFrmcomp As New Label
    Private LblToComp As New Label
    Private CmbFrmComp As New ComboBox
    Private CmbToComp As New ComboBox

    ''' <summary>
    ''' Both configuration values stay 0 until the form's logic assigns them. Any test on them
    ''' before that point sees 0.
    ''' </summary>
    Dim Cfg_RealTime_StockUpdate As Integer
    Dim Cfg_MultiCompany_Transfer As Integer

    ''' <summary>
    ''' My_GlobVar is declared without New, so it is Nothing until assigned. Using it before then
    ''' raises a NullReferenceException.
    ''' </summary>
    Dim My_GlobVar As Cls_Variable
    Dim ActionType As String
    Dim ScreenCode As Integer

    ''' <summary>
    ''' Obj_Bfr_Lov is typed Object, so it can hold a reference of any type. Using its members
    ''' requires a cast or late binding, and errors then appear only at run time.
    ''' </summary>
    Dim Obj_Bfr_Lov As Object
    Private XmlDir As String
    Private XmlFileName As String
    Private Hold_TableName_Head As String
    Private Hold_TableName_Dtl As String
    ''' <summary>
    ''' Hold_Seq_No starts at 0 and Allow_Edit starts at False, so editing stays off until code
    ''' explicitly turns it on.
    ''' </summary>
    Private Hold_Seq_No As Integer
    Private Allow_Edit As Boolean
    ''' <summary>
    ''' All_Control_Data_2_Hold and the other String fields above start as Nothing, not as an empty
    ''' string. Calling a string method on one before it is assigned fails.
    ''' </summary>
    Private All_Control_Data_2_Hold As String
    Private Formul_Id As Integer
    ''' <summary>
    ''' Bp_Parent and Bp_Filter are built by their initialisers when the form is constructed. Both
    ''' exist before any method runs.
    ''' </summary>
    Dim Bp_Parent As New Bp_Panel.Bp_Panel
    Dim Bp_Filter As New Bp_Panel.Bp_Panel


    ''' <summary>
    ''' Eight separate Cls_Report_Filter instances are created per form instance, one field each.
    ''' They are never shared between forms.
    ''' </summary>
    Private RepFilt_Prod_Type As New Cls_Report_Filter
    Private RepFilt_Stk_Type As New Cls_Report_Filter
    Private RepFilt_Dist As New Cls_Report_Filter
    Private RepFilt_MFR As New Cls_Report_Filter
    Private RepFilt_Brand As New Cls_Report_Filter
    Private RepFilt_Major As New Cls_Report_Filter
    Private RepFilt_Minor As New Cls_Report_Filter
    Private RepFilt_Inter As New Cls_Report_Filter
    Private LblJobname As New Label
    ''' <summary>
    ''' txtJobName uses the custom Bp_TextBox type, while LblJobname, Chk_Negative_Stock, But_Apply
    ''' and But_Cancel are standard controls. All of them are created at construction.
    ''' </summary>
    Private txtJobName As New ZendeNo.Bp_TextBox
    Private Chk_Negative_Stock As New CheckBox
    Private But_Apply As New Button
    Private But_Cancel As New Button
    ''' <summary>
    ''' MnuHead (a legacy ContextMenu) and menuitem (a ContextMenuStrip) are declared without New.
    ''' Both stay Nothing until assigned.
    ''' </summary>
    Private MnuHead As ContextMenu
    Private menuitem As ContextMenuStrip
    ''' <summary>
    ''' Tmp_Tran_Table_Name is Nothing until assigned, like the other String fields.
    ''' </summary>
    Private Tmp_Tran_Table_Name As String
#Region "Properties set by the caller"
    ''' <summary>
    ''' FrmMain sets these on a new instance before it shows the form (Call_Menu).
    ''' </summary>
    Public Property Transaction_Type As ClsTransaction.Transaction
        Get
            ' Returns whatever was stored last. If the property was never set, that is the enum's
            ' zero value.
            Return Prop_Tran_Type
        End Get
        Set(ByVal value As ClsTransaction.Transaction)
            ' Stores the value as given, with no range check and no refresh of the form, so
            ' setting it after the form is shown changes only the field.
            Prop_Tran_Type = value
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes Prop_FromMaster directly. The property and the field are interchangeable
    ''' inside the class.
    ''' </summary>
    Public Property FromMaster As Boolean
        Get
            Return Prop_FromMaster
        End Get
        Set(ByVal value As Boolean)
            ' Stores the flag as given, with no side effects.
            Prop_FromMaster = value
        End Set
    End Property
#End Region
End Class
