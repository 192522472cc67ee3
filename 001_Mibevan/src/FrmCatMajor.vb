''' <summary>
''' Major category master (menu 1004): the rows of Mast_Category_Major.
''' FrmSubMaster holds this master's checks and save (Screen_Type.Major_Cat); this screen is
''' FrmSubMaster opened in that mode under the name FrmMain calls.
''' </summary>
Public Class FrmCatMajor

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Me.Master_Type = Screen_Type.Major_Cat
    End Sub

    ''' <summary>
    ''' After FrmSubMaster's load: this type's captions, and its rows in the lookup under the column
    ''' names the lookup's fill reads (Maj_Code, Maj_Id, Maj_Name, Maj_Order, Maj_Status).
    ''' </summary>
    Private Sub FrmCatMajor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Me.Text = "Major Category Master"
            LblMajCode.Text = "Major Category Code" : LblMajId.Text = "* Major Category Id" : LblMajName.Text = "* Major Category Name"
            CatMajor_Lov.Sql_Query = "Select Maj_Code, Maj_Id, Maj_Name, Maj_Order, Maj_Status from Mast_Category_Major"
            CatMajor_Lov.Display()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmCatMajor_Load", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

End Class
