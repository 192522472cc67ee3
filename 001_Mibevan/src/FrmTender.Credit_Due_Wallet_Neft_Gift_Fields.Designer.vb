Partial Class FrmTender
    Inherits System.Windows.Forms.Form

    Friend WithEvents TxtCreditAmount As ZendeNo.Bp_TextBox
    Friend WithEvents LblCreditAmount As System.Windows.Forms.Label
    Friend WithEvents DgvCredit_Detail As System.Windows.Forms.DataGridView
    Friend WithEvents PanDue As System.Windows.Forms.Panel
    Friend WithEvents CmdNo_06 As System.Windows.Forms.Button
    Friend WithEvents CmdYes_06 As System.Windows.Forms.Button
    Friend WithEvents TxtDueAmount As ZendeNo.Bp_TextBox
    Friend WithEvents LblDueAmount As System.Windows.Forms.Label
    Friend WithEvents TxtChqDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents TxtCouponAc As System.Windows.Forms.ComboBox
    Friend WithEvents TxtCardAc As System.Windows.Forms.ComboBox
    Friend WithEvents PanWallet As System.Windows.Forms.Panel
    Friend WithEvents TxtWalletAc As System.Windows.Forms.ComboBox
    Friend WithEvents CmdNo_14 As System.Windows.Forms.Button
    Friend WithEvents CmdYes_14 As System.Windows.Forms.Button
    Friend WithEvents TxtWalletAmount As ZendeNo.Bp_TextBox
    Friend WithEvents LblWalletAmount As System.Windows.Forms.Label
    Friend WithEvents LblWalletAc As System.Windows.Forms.Label
    Friend WithEvents TxtWalletMobileNo As ZendeNo.Bp_TextBox
    Friend WithEvents LblWalletMobileNo As System.Windows.Forms.Label
    Friend WithEvents lblCrcardInteg As System.Windows.Forms.Label
    Friend WithEvents ChkCrCardInteg As System.Windows.Forms.CheckBox
    Friend WithEvents PanNeft As System.Windows.Forms.Panel
    Friend WithEvents TxtNeftRefNo As ZendeNo.Bp_TextBox
    Friend WithEvents LblNeftRefNo As System.Windows.Forms.Label
    Friend WithEvents TxtNeftAc As System.Windows.Forms.ComboBox
    Friend WithEvents CmdNo_12 As System.Windows.Forms.Button
    Friend WithEvents CmdYes_12 As System.Windows.Forms.Button
    Friend WithEvents TxtNeftAmount As ZendeNo.Bp_TextBox
    Friend WithEvents LblNeftAmount As System.Windows.Forms.Label
    Friend WithEvents LblNeftAc As System.Windows.Forms.Label
    Friend WithEvents PanGiftVoucher As System.Windows.Forms.Panel
    Friend WithEvents TxtGiftVoucherAc As System.Windows.Forms.ComboBox
    Friend WithEvents CmdNo_07 As System.Windows.Forms.Button
    Friend WithEvents CmdYes_07 As System.Windows.Forms.Button
    Friend WithEvents TxtGiftVoucherAmount As ZendeNo.Bp_TextBox
    Friend WithEvents LblGiftVoucherAmount As System.Windows.Forms.Label
    Friend WithEvents LblGiftVoucherAc As System.Windows.Forms.Label
    Friend WithEvents TxtGiftVoucherSerial As ZendeNo.Bp_TextBox
    Friend WithEvents LblGiftVoucherSerial As System.Windows.Forms.Label
    Friend WithEvents DgvGiftVoucher_Denom As System.Windows.Forms.DataGridView
    Friend WithEvents TxtGiftVoucherValue As System.Windows.Forms.ComboBox
    Friend WithEvents lblUPIInteg As Label
    Friend WithEvents ChkUPIInteg As CheckBox
End Class
