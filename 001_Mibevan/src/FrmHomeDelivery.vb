' Declares the fields of a designer-marked partial Windows Forms class: a header control, a panel,
' a type key and twelve numbered function key buttons, plus private transaction, configuration and
' lookup state. The Transaction_Type property reads and writes the private Prop_Tran_Type field.
Imports System.Data.SqlClient
Imports System.Data
Imports System.Object
Imports Mibevan.LoadingDialog
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FrmHomeDelivery
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Lblformhead As CButtonLib.CButton
    ''' <summary>
    ''' As New creates each button when the form instance is constructed, so these fields are not
    ''' Nothing before any handler runs; WithEvents lets Handles clauses bind to them.
    ''' </summary>
    Friend WithEvents FuncKey_Type As New System.Windows.Forms.Button
    Friend WithEvents FuncKey_7 As New System.Windows.Forms.Button
    Friend WithEvents FuncKey_8 As New System.Windows.Forms.Button
    Friend WithEvents FuncKey_9 As New System.Windows.Forms.Button
    Friend WithEvents FuncKey_10 As New System.Windows.Forms.Button
    Friend WithEvents FuncKey_11 As New System.Windows.Forms.Button
    Friend WithEvents FuncKey_12 As New System.Windows.Forms.Button
    Friend WithEvents FuncKey_1 As New System.Windows.Forms.Button
    Friend WithEvents FuncKey_2 As New System.Windows.Forms.Button
    Friend WithEvents FuncKey_3 As New System.Windows.Forms.Button
    Friend WithEvents FuncKey_4 As New System.Windows.Forms.Button
    Friend WithEvents GrpFuncKey As New System.Windows.Forms.Panel
    Friend WithEvents FuncKey_5 As New System.Windows.Forms.Button
    Friend WithEvents FuncKey_6 As New System.Windows.Forms.Button

    ''' <summary>
    ''' Backing field for Transaction_Type; until a value is assigned it holds the default of its
    ''' type.
    ''' </summary>
    Dim Prop_Tran_Type As ClsTransaction.Transaction
    Dim Prop_StkUpdt_JobId As Long
    Dim Prop_Voucher_Code As Integer
    Dim LrNo As Integer
    Dim Gondola_Number As Integer

    ''' <summary>
    ''' Dim at class level makes these fields private to the form.
    ''' </summary>
    Dim Cfg_Load_AckDetail_days As Integer
    Dim Cfg_Show_Disttype As Integer

    Dim Stock_Audit_Count As Integer
    Dim ScreenCode As Integer
    Dim Obj_Bfr_Lov As Object




#Region "Properties set by the caller"
    ''' <summary>
    ''' FrmMain sets these on a new instance before it shows the form (Call_Menu).
    ''' </summary>
    Public Property Transaction_Type As ClsTransaction.Transaction
        Get
            Return Prop_Tran_Type
        End Get
        Set(ByVal value As ClsTransaction.Transaction)
            ' The value is stored as given, with no check, and the getter returns it unchanged.
            Prop_Tran_Type = value
        End Set
    End Property
#End Region
End Class
