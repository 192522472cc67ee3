Imports ZendeNo

Partial Class FrmItemEancode
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Private Prop_Item_Vs As Item_Vs_SubMast = Item_Vs_SubMast.IvsM_EanCode_Pricing
    Dim Prop_Transaction As New ClsTransaction.Transaction
    Dim Purc_Tran As New Cls_Tran_Purchase
    Dim Cfg_WholeSale As Integer = 0
    Dim Batch_Tran As New Cls_Tran_Batch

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
    Dim Dtp_ChqDate As New DateTimePicker
    Dim Lbl_ChqAmt_Limit As New Label
    Dim Txt_ChqAmt_Limit As New Bp_TextBox
    Dim Lbl_Agent_Name As New Label
    Dim Txt_Agent_Name As New Bp_TextBox
    Dim Lbl_Agent_Comm_Perc As New Label
    Dim Txt_Agent_Comm_Perc As New Bp_TextBox
    Dim Lbl_Agent_Remarks As New Label
    Dim Lbl_Uom As New Label
    Dim Cmb_Uom As New ComboBox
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
    Dim Cmb_Ship_Area As New ComboBox
    Dim Lbl_Imei As New Label
    Dim Lbl_Battery As New Label
    Dim Lbl_Charger As New Label
    Dim Lbl_Serial As New Label
    Dim Lbl_Status As New Label
    Dim Txt_Imei As New Bp_TextBox
    Dim Txt_Battery As New Bp_TextBox
    Dim Txt_Charger As New Bp_TextBox
    Dim Txt_Serial As New Bp_TextBox
    Dim lbl_Status_Dynamic As New Label
    Dim Chk_ChqExc_Month As New CheckBox
    Dim LblChq_month As New Label
    Dim Dv_SubMast As New DataView
    Dim Dgv_Comp As New Bp_Dgv
    Dim Dgv_AudDtl As New Bp_Dgv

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
    Dim FlexHis_Cols As String = 12

    Dim FlexShip_Sno As String = "FlexShip_Sno"
    Dim FlexShip_Code As String = "FlexShip_Code"
    Dim FlexShip_Contact As String = "FlexShip_Contact"
    Dim FlexShip_Address As String = "FlexShip_Address"
    Dim FlexShip_Address_raw As String = "FlexShip_Address_raw"

    Dim FlexShip_Mobile As String = "FlexShip_Mobile"
    Dim FlexShip_Status As String = "FlexShip_Status"
    Dim FlexShip_Cols As String = 7


    Dim FlexItemComp_Sno As String = "FlexItemComp_Sno"
    Dim FlexItemComp_Name As String = "FlexItemComp_Name"
    Dim FlexItemLoca_Name As String = "FlexItemLoca_Name"
    Dim FlexItem_Batch_Selling As String = "FlexItem_Batch_Selling"
    Dim FlexItem_Batch_Mrp As String = "FlexItem_Batch_Mrp"
    Dim FlexItem_Stock As String = "FlexItem_Stock"
    Dim FlexItem_cols As Integer = 6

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

    Dim FlexWg_Sno As String = "FlexWg_Sno"

    Dim FlexWg_BatchDtl_Code As String = "FlexWg_BatchDtl_Code"
    Dim FlexWg_Weight As String = "FlexWg_Weight"
    Dim FlexWg_Cost As String = "FlexWg_Cost"
    Dim FlexWg_Selling As String = "FlexWg_Selling"
    Dim FlexWg_Mrp As String = "FlexWg_Mrp"
    Dim FlexWg_Cols As Integer = 6

    Dim FlexDmg_Slno As String = "FlexDmg_Slno"
    Dim FlexDmg_No As String = "FlexDmg_No"
    Dim FlexDmg_Date As String = "FlexDmg_Date"
    Dim FlexDmg_ItemId As String = "FlexDmg_ItemId"
    Dim FlexDmg_ItemName As String = "FlexDmg_ItemName"
    Dim FlexDmg_ItemQty As String = "FlexDmg_ItemQty"
    Dim FlexDmg_ItemMrp As String = "FlexDmg_ItemMrp"
    Dim FlexDmg_ItemNet As String = "FlexDmg_ItemNet"
    Dim FlexDmg_Cols As Integer = 8

    Dim FlexAud_Slno As String = "FlexDmg_Slno"
    Dim FlexAud_Aud_No As String = "FlexAud_Aud_No"
    Dim FlexAud_Date As String = "FlexAud_Date"
    Dim FlexAud_Time As String = "FlexAud_Time"
    Dim FlexAud_User As String = "FlexAud_User"
    Dim FlexAud_Counter As String = "FlexAud_Counter"
    Dim FlexAud_Cols As Integer = 6
    Dim FlexAud_Ctrl_Sno As String = "FlexAud_Ctrl_Sno"
    Dim FlexAud_Ctrl_Name As String = "FlexAud_Ctrl_Name"
    Dim FlexAud_Ctrl_old As String = "FlexAud_Ctrl_old"
    Dim FlexAud_Ctrl_New As String = "FlexAud_Ctrl_New"
    Dim FlexAud_Ctrl_Audno As String = "FlexAud_Ctrl_Audno"
    Dim FlexAud_ctrl_Cols As Integer = 5

    Dim FlexUOm_Slno As String = "FlexUOm_Slno"
    Dim FlexUom_UomCode As String = "FlexUom_Code"
    Dim FlexUom_UomName As String = "FlexUom_UomName"

    Dim FlexUom_UomSelling As String = "FlexUom_UomSelling"
    Dim FlexUom_UomMrp As String = "FlexUom_UomMrp"
    Dim FlexUom_UomWs1 As String = "FlexUom_UomWs1"
    Dim FlexUom_UomWs2 As String = "FlexUom_UomWs2"
    Dim FlexUom_UomWs3 As String = "FlexUom_UomWs3"
    Dim FlexUom_BatchCode As String = "FlexUom_BatchCode"
    Dim FlexUom_Cost As String = "FlexUom_Cost"
    Dim FlexUom_UomCols As Integer = 10

End Class
