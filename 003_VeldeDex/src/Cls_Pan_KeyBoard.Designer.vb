Partial Class Cls_Pan_KeyBoard
    Inherits System.Windows.Forms.Panel
    Private Key_Alpha As Cls_KeyPad
    Private Txt_Search As ZendeNo.Bp_TextBox
    Private BtnClose As Cls_Button
    Private Pan_KitchenNotes As Cls_BtnPanel
    Private Lbl_Title As Label
End Class
