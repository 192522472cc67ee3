' Declares the controls and private state of a Windows Forms form built around two grids, Bp_Item
' and Dgv_RepackItem, together with three Bp_Lov lookups, a plain detail grid and two Bp_TextBox
' fields, laid out on top, bottom, fill, lookup and function-key panels. Every control field is
' Friend WithEvents, so handlers in the class can attach with Handles clauses, and code in the
' same assembly can reach each control directly. The private fields fall into several groups:
' transaction settings, Cfg_ values, hold-transaction names and a run of Integer fields prefixed
' FlexRpk_. Only Transaction_Type and FromMaster are exposed, and both store and return their
' backing fields without any check, so a caller that never sets them leaves the defaults: the
' enum's zero value and False.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmRepack
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Lblformhead is a CButtonLib.CButton rather than a Label. Any code that handles or restyles
    ''' it must use that library's members.
    ''' </summary>
    Friend WithEvents Lblformhead As CButtonLib.CButton
    Friend WithEvents Pan_Top As System.Windows.Forms.Panel
    Friend WithEvents Pan_Bot As System.Windows.Forms.Panel
    ''' <summary>
    ''' GrpFuncKey holds thirteen buttons: FuncKey_Type plus FuncKey_1 to FuncKey_12. Below they are
    ''' declared 7 to 12 first and then 1 to 6, so declaration order says nothing about the order
    ''' they appear on screen.
    ''' </summary>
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
    Friend WithEvents Pan_Fill As System.Windows.Forms.Panel
    ''' <summary>
    ''' Bp_Item is a Bp_dataGridView, a different type from the Bp_Dgv used for Dgv_RepackItem, so
    ''' members available on one grid may not exist on the other.
    ''' </summary>
    Friend WithEvents Bp_Item As Bp_dataGridView
    ''' <summary>
    ''' The suffixes on these column fields are neither contiguous nor in order, for example 39, 37,
    ''' 36, 33, 2. A column's number therefore says nothing about its position or which grid owns
    ''' it. Identify a column by the grid it is added to.
    ''' </summary>
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn39 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn37 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn36 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn33 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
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
    Friend WithEvents DataGridViewTextBoxColumn22 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn21 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn20 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn19 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn18 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn16 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn15 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn14 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn13 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn12 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn11 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn10 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn9 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn17 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn30 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn40 As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' Pan_Lov hosts the lookup controls. Lov_Batch, Lov_HoldTran and Lov_Item are ZendeNo.Bp_Lov,
    ''' while Lov_HoldTran_Dtl is a standard DataGridView and lacks any Bp_Lov-specific members.
    ''' </summary>
    Friend WithEvents Pan_Lov As System.Windows.Forms.Panel
    Friend WithEvents Lov_Batch As ZendeNo.Bp_Lov
    Friend WithEvents Lov_HoldTran_Dtl As System.Windows.Forms.DataGridView
    Friend WithEvents Lov_HoldTran As ZendeNo.Bp_Lov
    Friend WithEvents Lov_Item As ZendeNo.Bp_Lov
    Friend WithEvents DataGridViewTextBoxColumn42 As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' Dgv_RepackItem is a Bp_Dgv and is distinct from Bp_Item. LblBulkItem, declared just below,
    ''' is the only plain Label on the form.
    ''' </summary>
    Friend WithEvents Dgv_RepackItem As Bp_Dgv
    Friend WithEvents DataGridViewTextBoxColumn45 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn43 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LblBulkItem As System.Windows.Forms.Label
    Friend WithEvents DataGridViewTextBoxColumn46 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn47 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn48 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn49 As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' TxtRpkNo and TxtRpkRefNo share the ZendeNo.Bp_TextBox type with the lookup controls'
    ''' namespace rather than using the standard TextBox.
    ''' </summary>
    Friend WithEvents TxtRpkNo As ZendeNo.Bp_TextBox
    Friend WithEvents DataGridViewTextBoxColumn51 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn52 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TxtRpkRefNo As ZendeNo.Bp_TextBox
    Friend WithEvents DataGridViewTextBoxColumn53 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn54 As System.Windows.Forms.DataGridViewTextBoxColumn

#Region "Transaction Specific Declarations"

    ''' <summary>
    ''' Backing field for Transaction_Type. Until the property is set it holds the enum's zero
    ''' value, not Nothing, because the enum is a value type.
    ''' </summary>
    Private Prop_Tran_Type As ClsTransaction.Transaction

    ''' <summary>
    ''' Prop_Voucher_Code and Prop_BookTypeCode have no public setter here, so they stay 0 until
    ''' assigned from inside the class.
    ''' </summary>
    Private Prop_Voucher_Code As Integer
    Private Prop_BookTypeCode As Integer

    ''' <summary>
    ''' An unassigned Date holds Date.MinValue (#1/1/0001#), not Nothing. Code that compares against
    ''' a real date will treat an unset value as earlier than any actual date.
    ''' </summary>
    Private Prop_SystemDate As Date

    ''' <summary>
    ''' Backing field for FromMaster. It is False unless a caller sets the property.
    ''' </summary>
    Private Prop_FromMaster As Boolean

    ''' <summary>
    ''' Both values start at 0 and are only assignable from inside the class.
    ''' </summary>
    Private Prop_Multiple_Company_Code As Integer
    Private Prop_Multiple_Location_Code As Integer

    ''' <summary>
    ''' Cfg_Auto_Price_Fix, Cfg_RoundOff_Option and Cfg_Repack_NetcostValidate are Integers, not
    ''' Booleans, so they can carry more than two states. Test them by value rather than as true or
    ''' false.
    ''' </summary>
    Private Cfg_Auto_Price_Fix As Integer
    Private Cfg_RoundOff_Option As Integer
    ''' <summary>
    ''' Cfg_Roundoff_Paise is the only Double in this group. Arithmetic with it carries binary
    ''' floating-point rounding, unlike the Integer options beside it.
    ''' </summary>
    Private Cfg_Roundoff_Paise As Double

    Private Cfg_Repack_NetcostValidate As Integer
    ''' <summary>
    ''' Batch_Tran is Nothing until an instance is assigned, so it must be created before any member
    ''' is called on it.
    ''' </summary>
    Private Batch_Tran As Cls_Tran_Batch

    ''' <summary>
    ''' My_GlobVar is a per-form reference of type Cls_Variable and is Nothing until assigned.
    ''' </summary>
    Private My_GlobVar As Cls_Variable

    ''' <summary>
    ''' RpkAutoFix_Dv is Nothing until a DataView is assigned. Reading its rows or filter first
    ''' would throw a NullReferenceException.
    ''' </summary>
    Private RpkAutoFix_Dv As DataView

    ' -- Action Specific Permission Properties
    Private ActionType As String

    ' -- Screen Specific Declarations
    Private ScreenCode As Integer
    ''' <summary>
    ''' Declared as Object, so it can hold any reference or boxed value. Reading typed members from
    ''' it requires a cast, or late binding if Option Strict is Off.
    ''' </summary>
    Private Obj_Bfr_Lov As Object

#End Region

#Region "HoldTran Variables And Properties"

    '-- Hold Tran Properties & Variables
    Private XmlDir As String

    ''' <summary>
    ''' XmlFileName and XmlDir are Strings with no initializer, so both are Nothing, not empty,
    ''' until assigned.
    ''' </summary>
    Private XmlFileName As String

    ''' <summary>
    ''' The two hold table names start as Nothing and must be assigned before they are used to build
    ''' any query or file name.
    ''' </summary>
    Private Hold_TableName_Head As String
    Private Hold_TableName_Dtl As String
    ''' <summary>
    ''' Hold_Seq_No starts at 0, so 0 is indistinguishable from an assigned sequence of zero.
    ''' </summary>
    Private Hold_Seq_No As Integer

    ''' <summary>
    ''' Allow_Edit defaults to False, so editing stays off until code in the class turns it on.
    ''' </summary>
    Private Allow_Edit As Boolean

    ''' <summary>
    ''' All_Control_Data_2_Hold is a single String that starts as Nothing until assigned.
    ''' </summary>
    Private All_Control_Data_2_Hold As String

#End Region

#Region "Flex Variables and Properties"
    '-- Flex Variables & Properties
    Private Formul_Id As Integer

    ''' <summary>
    ''' Every FlexRpk_ field is a plain Integer with no initializer, so all of them read 0 until
    ''' assigned. Anything that depends on them holding distinct values must assign them first.
    ''' </summary>
    Private FlexRpk_Sno As Integer

    Private FlexRpk_Item_Id As Integer
    Private FlexRpk_Item_Name As Integer

    Private FlexRpk_Packing As Integer
    Private FlexRpk_Stock As Integer

    Private FlexRpk_Qty As Integer

    Private FlexRpk_Selling As Integer
    Private FlexRpk_MRP As Integer

    Private FlexRpk_WS_Price1 As Integer
    Private FlexRpk_WS_Price2 As Integer
    Private FlexRpk_WS_Price3 As Integer

    Private FlexRpk_Weight As Integer
    Private FlexRpk_Code As Integer
    Private FlexRpk_BatchSumId As Integer
    Private FlexRpk_BatchDtl_Id As Integer
    Private FlexRpk_Selling_Type As Integer

    Private FlexRpk_TaxIE As Integer
    Private FlexRpk_Stax As Integer
    Private FlexRpk_Cost As Integer
    Private FlexRpk_PtaxAmt As Integer

    Private FlexRpk_PkdConf As Integer
    Private FlexRpk_Shelflife As Integer
    Private FlexRpk_PkdDtFormat As Integer

    ''' <summary>
    ''' FlexRpk_Cols is also Integer and starts at 0, like the other FlexRpk_ fields.
    ''' </summary>
    Private FlexRpk_Cols As Integer

#End Region
#Region "Properties set by the caller"
    ''' <summary>
    ''' FrmMain sets these on a new instance before it shows the form (Call_Menu).
    ''' </summary>
    Public Property Transaction_Type As ClsTransaction.Transaction
        Get
            ' Returns the stored value unchanged, so reading before any set yields the enum's zero
            ' value.
            Return Prop_Tran_Type
        End Get
        Set(ByVal value As ClsTransaction.Transaction)
            ' No range check is made, so any value of the enum's underlying type, including one
            ' with no named member, is stored as given.
            Prop_Tran_Type = value
        End Set
    End Property
    ''' <summary>
    ''' Plain wrapper over Prop_FromMaster with no side effects on get or set. Setting it does not
    ''' change any control by itself.
    ''' </summary>
    Public Property FromMaster As Boolean
        Get
            ' Reading before any assignment returns False.
            Return Prop_FromMaster
        End Get
        Set(ByVal value As Boolean)
            ' Stored as given. Later code in the class sees whatever value was last assigned.
            Prop_FromMaster = value
        End Set
    End Property
#End Region
End Class
