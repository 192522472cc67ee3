''' <summary>
''' Delivery boy master (menu 1026): the rows of Mast_Delivery_Boy.
''' FrmSubMaster holds this master's list, checks and save (Screen_Type.DeliveryBoy); this screen is
''' FrmSubMaster opened in that mode under the name FrmMain calls.
''' </summary>
Public Class FrmDeliveryBoy

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Me.Master_Type = Screen_Type.DeliveryBoy
    End Sub

End Class
