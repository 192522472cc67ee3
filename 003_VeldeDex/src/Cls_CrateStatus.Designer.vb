Partial Class Cls_CrateStatus
    Inherits System.Windows.Forms.Form
#Region "Form Controls"

    Private Lbl_Period As New Label
    Private Dtp_From_Dt As New DateTimePicker
    Private Dtp_To_Dt As New DateTimePicker

    Private Lbl_Cust_Name As New Label
    Private Txt_Cust_Name As New ZendeNo.Bp_TextBox
    Private Txt_Cust_Code As New ZendeNo.Bp_TextBox

    Private Lbl_Opn As New Label
    Private Lbl_Bal As New Label
    Private Lbl_Iss As New Label
    Private Lbl_Rec As New Label
    Private Lbl_Remark As New Label

    Private Txt_Opn As New Label
    Private Txt_Bal As New Label
    Private Txt_Iss As New ZendeNo.Bp_TextBox
    Private Txt_Rec As New ZendeNo.Bp_TextBox
    Private Txt_Remark As New ZendeNo.Bp_TextBox

    Private DgvStatus As New Bp_Dgv

    Private BtnUpdate As New Button
    Private BtnExit As New Button

#End Region
End Class
