' Declares the fields of the designer-generated partial form FrmOpening, which inherits from
' Windows Forms. It holds three groups of state. The first is WithEvents controls: a custom
' button, a custom data grid and its many text columns, price and tax text boxes, and a lookup
' control. The second is private settings for transaction type, voucher, book type, system date
' and company and location codes. The third is a set of controls created in place, with integer
' slots for an issued-details grid. Other parts of the partial class must assign and use these
' fields.
Imports System.ComponentModel
Imports Excel = Microsoft.Office.Interop.Excel
Imports Bpartner.Cls_Movement_Management
Imports Recipe = Mibevan.Cls_Recipe_Management
Imports Unit_Conversion_Mang = Bpartner.Cls_Unit_Conversion_Management
Imports Bpartner.Cls_CustomerType

Imports System.Data.SqlTypes
Imports System.Data.SqlClient
Imports ZendeNo


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmOpening
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend WithEvents fields are reachable from the whole assembly. Any handler with a Handles
    ''' clause on them is attached only when the field is assigned, and detached from the old
    ''' control when it is reassigned.
    ''' </summary>
    Friend WithEvents Lblformhead As CButtonLib.CButton
    ''' <summary>
    ''' The numbered grid columns are plain DataGridViewTextBoxColumn fields, and their numbers
    ''' carry no order that the code enforces. They stay Nothing until the designer code creates
    ''' them.
    ''' </summary>
    Friend WithEvents DataGridViewTextBoxColumn220 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn213 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn227 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn206 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn192 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn281 As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' Bp_Item uses the custom Bp_dataGridView type and not the standard DataGridView, so its
    ''' behavior depends on that class.
    ''' </summary>
    Friend WithEvents Bp_Item As Bp_dataGridView
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn199 As System.Windows.Forms.DataGridViewTextBoxColumn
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
    Friend WithEvents DataGridViewTextBoxColumn23 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn22 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn21 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn20 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn19 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn18 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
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
    Friend WithEvents TxtSellingType As System.Windows.Forms.TextBox
    Friend WithEvents DataGridViewTextBoxColumn43 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn45 As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' The three wholesale price boxes use the custom Bp_TextBox, and each is paired with a
    ''' standard Label declared just below it.
    ''' </summary>
    Friend WithEvents TxtWsPrice3 As Bp_TextBox
    Friend WithEvents LblWsPrice3 As System.Windows.Forms.Label
    Friend WithEvents TxtWsPrice2 As Bp_TextBox
    Friend WithEvents LblWsPrice2 As System.Windows.Forms.Label
    Friend WithEvents TxtWsPrice1 As Bp_TextBox
    Friend WithEvents LblWsPrice1 As System.Windows.Forms.Label
    ''' <summary>
    ''' TxtTaxIE and TxtTaxSales are standard TextBox controls, unlike the price boxes, so they do
    ''' not have the behavior of Bp_TextBox.
    ''' </summary>
    Friend WithEvents TxtTaxIE As System.Windows.Forms.TextBox
    Friend WithEvents TxtTaxSales As System.Windows.Forms.TextBox
    Friend WithEvents DataGridViewTextBoxColumn46 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn47 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TxtRemarks As Bp_TextBox
    Friend WithEvents DataGridViewTextBoxColumn48 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn49 As System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' Lov_Recipe is a Bp_Lov control, and its events are wired through WithEvents like the other
    ''' controls.
    ''' </summary>
    Friend WithEvents Lov_Recipe As Bp_Lov

    ''' <summary>
    ''' The Prop_ fields hold the form's setup. Enum fields default to their zero member, numbers to
    ''' 0, the Date to its minimum value and the Boolean to False until assigned.
    ''' </summary>
    Private Prop_Tran_Type As ClsTransaction.Transaction
    Private Prop_From_Tran_Type As ClsTransaction.FromTransaction
    Private Prop_Voucher_Code As Int32
    Private Prop_BookTypeCode As Int32
    ''' <summary>
    ''' Book_Type is a separate Integer from Prop_BookTypeCode, so setting one does not update the
    ''' other.
    ''' </summary>
    Private Book_Type As Integer
    Private Prop_SystemDate As Date
    Private Prop_FromMaster As Boolean
    Private Prop_Multiple_Company_Code As Int32
    Private Prop_Multiple_Location_Code As Int32


    ''' <summary>
    ''' My_GlobVar is Nothing until assigned, so members reached through it fail with a null
    ''' reference before that.
    ''' </summary>
    Private My_GlobVar As Cls_Variable
    ''' <summary>
    ''' A Dim at class level in a class is Private, so ActionType and ScreenCode behave the same as
    ''' the Private fields around them.
    ''' </summary>
    Dim ActionType As String
    Dim ScreenCode As Integer

    ''' <summary>
    ''' Obj_Bfr_Lov is typed Object, so calls made through it bind late and fail only at run time if
    ''' the member is missing.
    ''' </summary>
    Private Obj_Bfr_Lov As Object
    ''' <summary>
    ''' XmlDir and XmlFileName are Strings that stay Nothing until set, so string operations on them
    ''' before that can fail.
    ''' </summary>
    Private XmlDir As String
    Private XmlFileName As String
    Private Hold_TableName_Head As String
    Private Hold_TableName_Dtl As String
    ''' <summary>
    ''' Hold_Seq_No defaults to 0, and Allow_Edit and Lov_From_TextBox default to False, until other
    ''' code changes them.
    ''' </summary>
    Private Hold_Seq_No As Integer
    Private Allow_Edit As Boolean
    Private All_Control_Data_2_Hold As String
    Private Formul_Id As Integer
    Private Lov_From_TextBox As Boolean
    ''' <summary>
    ''' Dgv_Issueddtl, BtnIssued, LblPlanno, Txt_PlanNo, LblPlanDate and DtpplanDate are created by
    ''' their initializers when the form is constructed, so they are never Nothing. The shown code
    ''' does not add them to the form's Controls, so they are not visible until some code places
    ''' them there.
    ''' </summary>
    Dim Dgv_Issueddtl As New DataGridView
    Dim BtnIssued As New Button
    ''' <summary>
    ''' Bom_Currentrow defaults to 0, which is also a valid row index, so an unset value cannot be
    ''' told apart from the first row.
    ''' </summary>
    Dim Bom_Currentrow As Integer
    Dim LblPlanno As New Label
    Dim Txt_PlanNo As New TextBox
    Dim LblPlanDate As New Label
    Dim DtpplanDate As New DateTimePicker
    ''' <summary>
    ''' Recipe is the import alias for Mibevan.Cls_Recipe_Management at the top of this file, so
    ''' changing that alias changes the type of this field. It is Nothing until assigned.
    ''' </summary>
    Dim Recipe_Tran As Recipe
    ''' <summary>
    ''' Tmp_Tran_Table_Name is Nothing until assigned.
    ''' </summary>
    Dim Tmp_Tran_Table_Name As String
    ''' <summary>
    ''' The FlexIssued_ integers all default to 0, so they share the same value until code gives
    ''' each one its own.
    ''' </summary>
    Dim FlexIssued_Item_Name As Integer
    Dim FlexIssued_Date As Integer
    Dim FlexIssued_RefNo As Integer
    Dim FlexIssued_Qty As Integer
    Dim FlexIssued_Cost As Integer
    Dim FlexIssued_NetCost As Integer
    Dim FlexIssued_Cols As Integer
End Class
