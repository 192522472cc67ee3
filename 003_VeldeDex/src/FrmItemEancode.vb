' Declares the controls and private state of a Windows Forms form. A bottom panel holds a grid
' with thirteen text-box columns. There is a panel of thirteen function-key buttons and a
' list-of-values panel. A top panel has item name and code boxes, and further panels hold a code
' box and three price boxes beside update, delete and select buttons. Every control field is
' WithEvents, so any method in the class with a Handles clause on one of these fields is wired to
' it automatically when the field is assigned.
Imports Bp_Panel
Imports ZendeNo
Imports System
Imports RawPrint
Imports System.Drawing.Drawing2D
Imports C1.Win.C1BarCode
Imports SubMast = VeldeDex.FrmItemEancode.Item_Vs_SubMast

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmItemEancode
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Friend WithEvents Pan_Bot As Bp_Panel.Bp_Panel
    ''' <summary>
    ''' The thirteen DataGridViewTextBoxColumn fields below are declared out of numeric order. Field
    ''' order has no effect on the grid, whose column order comes from the order the columns are
    ''' added to it or from their DisplayIndex.
    ''' </summary>
    Friend WithEvents Dgv_ProdEancode As Bp_Dgv
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Pan_Fill As Bp_Panel.Bp_Panel
    ''' <summary>
    ''' The Type button and buttons 1 to 12 are declared in a different order than their numbers.
    ''' Any handler tied to them by Handles depends only on the field name, not on declaration
    ''' order.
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
    Friend WithEvents Pan_Lov As System.Windows.Forms.Panel
    ''' <summary>
    ''' Bp_Lov sits inside Pan_Lov, so showing or hiding the panel also controls whether this
    ''' control is visible.
    ''' </summary>
    Friend WithEvents Lov_Bp As ZendeNo.Bp_Lov
    Friend WithEvents Pan_Top As Bp_Panel.Bp_Panel
    Friend WithEvents TxtItemName As ZendeNo.Bp_TextBox
    ''' <summary>
    ''' TxtItemCode and TxtSellingType are plain TextBox controls, while the name, code and price
    ''' inputs use Bp_TextBox. Any member used on them must exist on the type declared here.
    ''' </summary>
    Friend WithEvents TxtItemCode As System.Windows.Forms.TextBox
    Friend WithEvents LblSearch As System.Windows.Forms.Label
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
    Friend WithEvents TxtSellingType As System.Windows.Forms.TextBox
    Friend WithEvents DataGridViewTextBoxColumn10 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CmdDelete As System.Windows.Forms.Button
    Friend WithEvents DataGridViewTextBoxColumn11 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CmdSelect As System.Windows.Forms.Button
    Friend WithEvents DataGridViewTextBoxColumn12 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn13 As System.Windows.Forms.DataGridViewTextBoxColumn

    ''' <summary>
    ''' The Int64 and Double fields start at zero and the String fields start at Nothing until
    ''' assigned. Code reading them early sees these defaults rather than an error.
    ''' </summary>
    Private Prop_Product_Code As Int64
    Private Prop_Batch_Code As Int64
    Private Prop_Selling As Double
    Private Prop_Net_Price As Double
    Private Prop_Mrp As Double
    Private Prop_Shiping_Code As String
    ''' <summary>
    ''' Prop_Varaint_Dv is Nothing until a DataView is assigned, so accessing its members before
    ''' then throws NullReferenceException.
    ''' </summary>
    Private Prop_Varaint_Dv As DataView
    Private Prop_Dist_code As Int64
    Private Prop_Audt_NAme As String
    Private Prop_Audit_Type As String
    ''' <summary>
    ''' Batch_Dtl_Code and BatchSum_Code lack the Prop_ prefix of the fields above but have the same
    ''' Private Int64 type and zero default.
    ''' </summary>
    Private Batch_Dtl_Code As Int64
    Private BatchSum_Code As Int64

    '===========================Declaration for item Dynamic Creation============================



    '==============================Shipping Form====================================

    '=================================================================================
    ''' <summary>
    ''' Typed As Object, so using its members needs a cast or late binding.
    ''' </summary>
    Private Obj_Bfr_Lov As Object

    '=================================================================================
    '=================================================================================


End Class
