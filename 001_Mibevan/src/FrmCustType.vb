''' <summary>
''' Customer type (1012) and distributor type (1035) masters by Cust_Type: rows of Mast_Cust_Type or Mast_Dist_Type.
''' </summary>
Public Class FrmCustType

#Region "Declarations"
    Private Prop_Cust_Type As Cust_Dist_Type

    Public Enum Cust_Dist_Type
        Customer_Type = 1
        Distributor_Type = 2
    End Enum
#End Region

#Region "Properties set by the caller"
    ''' <summary>
    ''' Selects the table the screen works on. Set on an open screen (FrmMain reuses the default
    ''' instance), the screen is built again for the new mode.
    ''' </summary>
    Public Property Cust_Type As Cust_Dist_Type
        Get
            Return Prop_Cust_Type
        End Get
        Set(ByVal value As Cust_Dist_Type)
            Prop_Cust_Type = value
            If Me.Created Then Init_Screen()
        End Set
    End Property
#End Region

    Protected Overrides Sub Set_Mode()
        Select Case Prop_Cust_Type
            Case Cust_Dist_Type.Distributor_Type
                Set_Master("Distributor Type", "Mast_Dist_Type", "Dist_Type_Code", "DistType Master", "", "", "Dist_Type_Name", "Dist_Type_Status")
            Case Else
                Set_Master("Customer Type", "Mast_Cust_Type", "Cust_Type_Code", "CustType Master", "Cust_Type_Id", "CT", "Cust_Type_Name")
        End Select
    End Sub

End Class
