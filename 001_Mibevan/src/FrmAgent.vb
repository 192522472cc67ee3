''' <summary>
''' Agent (1071), transport (1070), serialized type (1082) and gift voucher (1097) masters by Transaction_Type: Mast_Agent, Mast_Transport, Mast_Serialized, Mast_Gift_Voucher.
''' </summary>
Public Class FrmAgent

    Protected Overrides Sub Set_Mode()
        ' Prop_Transaction_Type picks the master; any type not listed, not just the agent one,
        ' opens the agent master.
        Select Case Prop_Transaction_Type
            Case ClsTransaction.Transaction.Nt_Transport_Master
                Set_Master("Transport Master", "Mast_Transport", "Transport_Code", "Transport Master", "Transport_Id", "T", "Transport_Name", "Transport_Status")
                Add_Field("Transport_Mobile", "Mobile")
                Add_Field("Transport_Vehicle_No", "Vehicle No")
            Case ClsTransaction.Transaction.Nt_Serialized_Type_Master
                ' Passed with no id column, prefix or status column, unlike the other three.
                Set_Master("Serialized Type Master", "Mast_Serialized", "Sl_Id", "Serialized Master", "", "", "Sl_Name")
            Case ClsTransaction.Transaction.Nt_Gift_voucher_Master
                ' Gift vouchers have a status column but, like the serialized type, no id column
                ' or prefix.
                Set_Master("Gift Voucher Master", "Mast_Gift_Voucher", "Gv_Code", "GiftVoucher Master", "", "", "Gv_Name", "Gv_Status")
                Add_Field("Gv_Serialno_type", "Serial No Type", "N")
            Case Else
                Set_Master("Agent Master", "Mast_Agent", "Agent_Code", "Agent Master", "Agent_Id", "AG", "Agent_Name", "Agent_Status")
                Add_Field("Agent_Mobile", "Mobile")
                Add_Field("Agent_Group", "Group")
                Add_Field("Agent_Cash_Comm", "Cash Comm %", "N")
                Add_Field("Agent_Other_Comm", "Other Comm %", "N")
        End Select
    End Sub

End Class
