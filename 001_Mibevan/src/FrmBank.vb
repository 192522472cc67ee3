''' <summary>
''' Credit card terminal master (1021): rows of Mast_Bank marked Bank_Is_CardTerminal; with Transaction_Type Nt_Tender_Master (1064) the tenders of Mast_Tender.
''' </summary>
Public Class FrmBank

    Protected Overrides Sub Set_Mode()
        ' Only Nt_Tender_Master opens the tenders; any other type gives the card terminal master.
        Select Case Prop_Transaction_Type
            Case ClsTransaction.Transaction.Nt_Tender_Master
                Set_Master("Tender Master", "Mast_Tender", "Tid_Pk", "Tender Master", "", "", "Description")
                Add_Field("Tender_Prefix", "Prefix")
                Add_Field("Print_Name", "Print Name")
                Add_Field("DisplayOrder", "Display Order")
                Add_Field("TenderType", "Tender Type", "N")
                ' Details_Must and Hide take "C", where TenderType takes "N".
                Add_Field("Details_Must", "Details Must", "C")
                Add_Field("Hide", "Hide", "C")
            Case Else
                Set_Master("Credit Card Terminal Master", "Mast_Bank", "Bank_Code", "Bank Master", "", "", "Bank_Name", "Bank_Status")
                Add_Field("Bank_Card_Srv_Chrg", "Service Charge %")
                ' Only this case sets a filter; it limits Mast_Bank rows to those with
                ' Bank_Is_CardTerminal = 1.
                Mast_Filter_Column = "Bank_Is_CardTerminal"
                Mast_Filter_Value = 1
        End Select
    End Sub

End Class
