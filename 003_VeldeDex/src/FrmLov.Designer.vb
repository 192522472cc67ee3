Partial Class FrmLov
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
    Private Lbl_Search As System.Windows.Forms.Label
    Private Txt_Search As ZendeNo.Bp_TextBox
    Private Txt_Code As ZendeNo.Bp_TextBox
    Private Txt_ID As ZendeNo.Bp_TextBox
    Private Lbl_Name As System.Windows.Forms.Label
    Private Txt_Name As ZendeNo.Bp_TextBox
    Private Lbl_Phone As System.Windows.Forms.Label
    Private Txt_Phone As ZendeNo.Bp_TextBox
    Private Lbl_Addr1 As System.Windows.Forms.Label
    Private Txt_Addr1 As ZendeNo.Bp_TextBox
    Private Lbl_Addr2 As System.Windows.Forms.Label
    Private Txt_Addr2 As ZendeNo.Bp_TextBox
    Private Lbl_Addr3 As System.Windows.Forms.Label
    Private Txt_Addr3 As ZendeNo.Bp_TextBox
    Private Lbl_Place As System.Windows.Forms.Label
    Private Txt_Place As ZendeNo.Bp_TextBox
    Private Btn_Delete As Cls_Button
    Private Panel_Function As Cls_BtnPanel
    Private Pan_keyPad As Cls_KeyPad
    Private Cust_Lov As ZendeNo.Bp_Lov
#End Region

End Class
