''' <summary>
''' Delivery boy master (menu 1026): the rows of Mast_Delivery_Boy.
''' FrmSubMaster holds this master's checks and save (Screen_Type.DeliveryBoy); this screen is
''' FrmSubMaster opened in that mode under the name FrmMain calls.
''' </summary>
Public Class FrmDeliveryBoy

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Me.Master_Type = Screen_Type.DeliveryBoy
    End Sub

    ''' <summary>
    ''' After FrmSubMaster's load: this type's captions, and its rows in the lookup under the column
    ''' names the lookup's fill reads (Maj_Code, Maj_Id, Maj_Name, Maj_Order, Maj_Status).
    ''' </summary>
    Private Sub FrmDeliveryBoy_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Me.Text = "Delivery Boy Master"
            LblMajCode.Text = "Delivery Boy Code" : LblMajId.Text = "* Delivery Boy Id" : LblMajName.Text = "* Delivery Boy Name"
            CatMajor_Lov.Sql_Query = "Select DelBoy_Code as Maj_Code, DelBoy_Id as Maj_Id, DelBoy_Name as Maj_Name, 0 as Maj_Order, DelBoy_Status as Maj_Status, DelBoy_Mobile as Maj_Mobile from Mast_Delivery_Boy"
            CatMajor_Lov.Display()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmDeliveryBoy_Load", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>The lookup's fill leaves the mobile out: a picked delivery boy brings his mobile too.</summary>
    Private Sub CatMajor_Lov_Mobile(ByVal sender As Object, ByVal e As System.EventArgs) Handles CatMajor_Lov.Selected
        With CType(sender, DataGridView)
            If .CurrentRow IsNot Nothing AndAlso .Columns.Contains("Maj_Mobile") Then TxtMajMobile.Text = .CurrentRow.Cells("Maj_Mobile").Value & ""
        End With
    End Sub

End Class
