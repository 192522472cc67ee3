''' <summary>
''' Job card engineer (14006), service type (14007) and service status (14008) masters: rows of Srv_Mast_Engineer, one Eng_Type (the transaction type) each.
''' </summary>
Public Class FrmSrv_Mast_Engineer

    ''' <summary>
    ''' Chooses the caption and the short code ("ST", "SS" or "E") passed to Set_Master by
    ''' transaction type. Any type other than service type or service status falls to the engineer
    ''' master, and only that master adds a mobile field.
    ''' </summary>
    Protected Overrides Sub Set_Mode()
        Select Case Prop_Transaction_Type
            Case ClsTransaction.Transaction.Nt_SrvType_Master
                Set_Master("Service Type Master", "Srv_Mast_Engineer", "Eng_Code", "Srv Master", "Eng_Id", "ST", "Eng_Name", "Eng_Status")
            Case ClsTransaction.Transaction.Nt_SrvStatus
                Set_Master("Service Status Master", "Srv_Mast_Engineer", "Eng_Code", "Srv Master", "Eng_Id", "SS", "Eng_Name", "Eng_Status")
            Case Else
                Set_Master("Engineer Master", "Srv_Mast_Engineer", "Eng_Code", "Srv Master", "Eng_Id", "E", "Eng_Name", "Eng_Status")
                Add_Field("Eng_Mobile", "Mobile")
        End Select
        ' All three masters share Srv_Mast_Engineer, so Eng_Type keeps their rows apart. For any
        ' type other than the two service masters the filter is pinned to Nt_Engineer_Master,
        ' whatever type opened the form.
        Mast_Filter_Column = "Eng_Type"
        Select Case Prop_Transaction_Type
            Case ClsTransaction.Transaction.Nt_SrvType_Master, ClsTransaction.Transaction.Nt_SrvStatus
                Mast_Filter_Value = CInt(Prop_Transaction_Type)
            Case Else
                Mast_Filter_Value = CInt(ClsTransaction.Transaction.Nt_Engineer_Master)
        End Select
    End Sub

End Class
