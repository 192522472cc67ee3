' Defines part of a Windows Forms job card creation screen: fields for its panels, text boxes,
' labels, service-type list and function-key buttons, a property for the transaction type, and the
' Load handler. Set the transaction type through Transaction_type before the form loads, because
' Load reads it to look up the voucher code. Load then runs Designform and SetThemes, in that
' order, inside one Try block. A failure at any step skips the later steps and is only reported in
' a message box.
Imports System.Data.SqlClient
Imports Bpartner.ClsTransaction
Imports System.Math

Partial Public Class FrmSm_Jobcard_Creation
    Inherits System.Windows.Forms.Form

    Friend WithEvents LblFormHead As CButtonLib.CButton
    Friend WithEvents Panel_General As System.Windows.Forms.Panel
    Friend WithEvents TxtAddress1 As ZendeNo.Bp_TextBox
    Friend WithEvents LblAddress1 As System.Windows.Forms.Label
    Friend WithEvents TxtPlace As ZendeNo.Bp_TextBox
    Friend WithEvents Lblplace As System.Windows.Forms.Label
    Friend WithEvents LblMobile As System.Windows.Forms.Label
    Friend WithEvents TxtAddress2 As ZendeNo.Bp_TextBox
    Friend WithEvents Lbladdress2 As System.Windows.Forms.Label
    Friend WithEvents LblTitle_General As CButtonLib.CButton
    Friend WithEvents Pnl_srv_type As System.Windows.Forms.Panel
    Friend WithEvents Lblwarranty As System.Windows.Forms.Label
    Friend WithEvents LblSrvType As System.Windows.Forms.Label
    Friend WithEvents LblService As CButtonLib.CButton
    Friend WithEvents Pnl_item As System.Windows.Forms.Panel
    Friend WithEvents Txtitem As ZendeNo.Bp_TextBox
    Friend WithEvents LblitemName As System.Windows.Forms.Label
    Friend WithEvents TxtBillno As ZendeNo.Bp_TextBox
    Friend WithEvents LblBillno As System.Windows.Forms.Label
    Friend WithEvents TxtBillDate As ZendeNo.Bp_TextBox
    Friend WithEvents LblBilledDate As System.Windows.Forms.Label
    Friend WithEvents Lbl_tit_Item As CButtonLib.CButton
    Friend WithEvents CmbSrvCardtype As System.Windows.Forms.ComboBox
    Friend WithEvents PnlJobcard As System.Windows.Forms.Panel
    Friend WithEvents LblJobcardDate As System.Windows.Forms.Label
    Friend WithEvents Lbljobdelivdate As System.Windows.Forms.Label
    Friend WithEvents TxtEstAmt As ZendeNo.Bp_TextBox
    Friend WithEvents Lblamount As System.Windows.Forms.Label
    Friend WithEvents LblJobcard As CButtonLib.CButton
    Friend WithEvents TxtJobcardNo As ZendeNo.Bp_TextBox
    Friend WithEvents TxtMobile As ZendeNo.Bp_TextBox
    Friend WithEvents Dtcarddate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Lbl_customer_title As CButtonLib.CButton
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
    Friend WithEvents SrvChqlistbox As System.Windows.Forms.CheckedListBox
    ''' <summary>
    ''' Unlike the Friend fields above, these four controls are created when the form object is
    ''' constructed, so they are never Nothing. The Friend fields stay Nothing until something
    ''' assigns them.
    ''' </summary>
    Private WithEvents Chq_warranty As New System.Windows.Forms.CheckBox
    Private WithEvents Txtcomplaint As New ZendeNo.Bp_TextBox
    Private WithEvents TxtCustName As New ZendeNo.Bp_TextBox
    Private WithEvents Dttodate As New System.Windows.Forms.DateTimePicker

#Region " INNITIALISE VARIABLES FOR TRANSACTION AND BOOK TYPE CODE"
    ''' <summary>
    ''' Writes straight into Prop_Tran_Type with no checks. Setting it after Load has run does not
    ''' recompute Prop_Voucher_Code, which Load derives from the value present at that moment.
    ''' </summary>
    Public Property Transaction_type() As ClsTransaction.Transaction
        Get
            Return Prop_Tran_Type
        End Get
        Set(ByVal Value As ClsTransaction.Transaction)
            Prop_Tran_Type = Value
        End Set
    End Property
#End Region
#Region "FORMLOAD"

    Private Sub FrmSM_Jobcard_creation_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' The voucher code depends on both Prop_Tran_Type and Prop_BookTypeCode, and CType
            ' converts the result to Integer. A result that cannot convert throws, which skips
            ' Designform and SetThemes.
            Prop_Voucher_Code = CType(Get_voucher_code(Prop_Tran_Type, Prop_BookTypeCode), Integer)
            Designform()

            SetThemes(Me, True, False)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

#End Region

End Class
