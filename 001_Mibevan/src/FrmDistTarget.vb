''' <summary>
''' Distributor vs target (menu 1059): the purchase target of a distributor for a period, rows of Mast_Dist_Target.
''' </summary>
Public Class FrmDistTarget

    Protected Overrides Sub Set_Mode()
        Set_Master("Distributor vs Target", "Mast_Dist_Target", "Target_Code", "DistTarget Master", "", "", "")
        Add_Field("Target_Dist_Code", "Distributor", "L", "Select Dist_Code, Dist_Name from Mast_Distributor order by Dist_Name")
        Add_Field("Target_From_Date", "From Date", "D")
        Add_Field("Target_To_Date", "To Date", "D")
        Add_Field("Target_Amount", "Target Amount", "N")
    End Sub

End Class
