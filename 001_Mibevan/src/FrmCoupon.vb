''' <summary>
''' Coupon master (menu 1016): the rows of Mast_Coupon.
''' </summary>
Public Class FrmCoupon

    Protected Overrides Sub Set_Mode()
        Set_Master("Coupon Master", "Mast_Coupon", "Coupon_Code", "Coupon Master", "", "", "Coupon_Name", "Coupon_Status")
        Add_Field("Coupon_Srv_Chrg", "Service Charge")
        Add_Field("Coupon_Excess", "Excess", "N")
    End Sub

End Class
