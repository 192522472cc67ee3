''' <summary>
''' Item (inter) category master (menu 1006): the rows of Mast_Category_Inter.
''' FrmSubMaster holds this master's checks and save (Screen_Type.Inter_Cat); this screen is
''' FrmSubMaster opened in that mode under the name FrmMain calls.
''' </summary>
Public Class FrmCatInter

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Me.Master_Type = Screen_Type.Inter_Cat
    End Sub

    ''' <summary>
    ''' After FrmSubMaster's load: this type's captions, and its rows in the lookup under the column
    ''' names the lookup's fill reads (Maj_Code, Maj_Id, Maj_Name, Maj_Order, Maj_Status).
    ''' </summary>
    Private Sub FrmCatInter_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Me.Text = "Item Category Master"
            LblMajCode.Text = "Item Category Code" : LblMajId.Text = "* Item Category Id" : LblMajName.Text = "* Item Category Name"
            CatMajor_Lov.Sql_Query = "Select Int_Code as Maj_Code, Int_Id as Maj_Id, Int_Name as Maj_Name, 0 as Maj_Order, Int_Status as Maj_Status from Mast_Category_Inter"
            CatMajor_Lov.Display()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmCatInter_Load", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

End Class
