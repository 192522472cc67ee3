''' <summary>
''' Chit master (menu 12001): the rows of Mast_Chit, a chit scheme with its amount and period.
''' </summary>
Public Class FrmChitMast

    Protected Overrides Sub Set_Mode()
        Set_Master("Chit Master", "Mast_Chit", "Chit_Code", "Chit Master", "Chit_ID", "CH", "Chit_Name", "Chit_Status", "TS")
        Add_Field("Chit_Amount", "Amount", "N")
        Add_Field("Chit_From_Date", "From Date", "D")
        Add_Field("Chit_To_Date", "To Date", "D")
    End Sub

End Class
