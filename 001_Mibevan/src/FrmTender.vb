' Declares the fields and fixed column-index constants shared across the partial class of a
' designer-generated Windows Forms dialog.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmTender
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods in this class attach to the picture box's events through Handles
    ''' clauses.
    ''' </summary>
    Friend WithEvents PicWalletQRCode As System.Windows.Forms.PictureBox

    Private Prop_Customer_code As Long
    Private Prop_Hide_Tender_List As String
    Private Prop_DefaultPayment As String
    Private Prop_Tender_Bill_Mode As String
    Private Prop_Tender_PBill_No As String
    Private Prop_Disable_Bill_Print As Boolean
    Private Navigate_Tender_Grid As Boolean
    Private Initial_Loading As Boolean
    Private CrCardTerminal_Integration_Option As Integer
    Private CrCardTerminal_Integration_Tag As Boolean
    Private UPITerminal_Integration_Option As Integer
    Private UPITerminal_Integration_Tag As Boolean
    Private Block_TextChanged_Event As Boolean

    Const PanelTop_Post As Integer = 30

    ''' <summary>
    ''' Fixed positions 0 to 9 index the detail grid's columns, so changing a value moves the column
    ''' that code reads or writes.
    ''' </summary>
    Const FlexDtl_Sp1 = 0
    Const FlexDtl_Total = 1
    Const FlexDtl_Sp2 = 2
    Const FlexDtl_BillAmt = 3
    Const FlexDtl_Surcharge = 4
    Const FlexDtl_Advance = 5
    Const FlexDtl_Tender = 6
    Const FlexDtl_Sp3 = 7
    Const FlexDtl_Balance = 8
    Const FlexDtl_Sp4 = 9


    ''' <summary>
    ''' Indices 0 to 4 name this grid's columns, and FlexCrRow, 5, equals their count.
    ''' </summary>
    Const FlexCr_Id = 0
    Const FlexCr_Name = 1
    Const FlexCr_Phone = 2
    Const FlexCr_Balance = 3
    Const FlexCr_Limit = 4
    Const FlexCrRow = 5

    ''' <summary>
    ''' Coupon columns run from 0 to 6, so FlexCoupcol, 7, equals the column count.
    ''' </summary>
    Const FlexCoup_Desc = 0
    Const FlexCoup_Denom = 1
    Const FlexCoup_Qty = 2
    Const FlexCoup_SerailNo = 3
    Const FlexCoup_Amount = 4
    Const FlexCoup_NewCol = 5
    Const FlexCoup_CouponCode = 6
    Const FlexCoupcol = 7

    ''' <summary>
    ''' Card columns run from 0 to 5, and FlexCcRow, 6, equals their count.
    ''' </summary>
    Const FlexCc_CardNo = 0
    Const FlexCc_AutNo = 1
    Const FlexCc_SlipNo = 2
    Const FlexCc_CustName = 3
    Const FlexCc_ExpDt = 4
    Const FlexCc_BankName = 5
    Const FlexCcRow = 6

    ''' <summary>
    ''' The check box is created when the field initializes, before any constructor body runs.
    ''' </summary>
    Private Chk_Disable_Print As New System.Windows.Forms.CheckBox

End Class
