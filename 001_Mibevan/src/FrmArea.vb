''' <summary>
''' Customer area (1011) and distributor area (1040) masters by Dist_Area: rows of Mast_Area (codes from Ref_Number Area Master, as FrmSubMaster) or Mast_Dist_Area.
''' </summary>
Public Class FrmArea

#Region "Declarations"
    Private Prop_Dist_Area As Cust_Dist_Area

    Public Enum Cust_Dist_Area
        Customer_Area = 1
        Distributor_Area = 2
    End Enum
#End Region

#Region "Properties set by the caller"
    ''' <summary>
    ''' Selects the table the screen works on. Set on an open screen (FrmMain reuses the default
    ''' instance), the screen is built again for the new mode.
    ''' </summary>
    Public Property Dist_Area As Cust_Dist_Area
        Get
            Return Prop_Dist_Area
        End Get
        Set(ByVal value As Cust_Dist_Area)
            Prop_Dist_Area = value
            If Me.Created Then Init_Screen()
        End Set
    End Property
#End Region

    Protected Overrides Sub Set_Mode()
        Select Case Prop_Dist_Area
            Case Cust_Dist_Area.Distributor_Area
                Set_Master("Distributor Area", "Mast_Dist_Area", "Dist_Area_Code", "DistArea Master", "", "", "Dist_Area_Name", "Dist_Area_Status")
            Case Else
                Set_Master("Area Master", "Mast_Area", "Area_Code", "Area Master", "Area_Id", "A", "Area_Name", "Area_Status", "TS")
        End Select
    End Sub

End Class
