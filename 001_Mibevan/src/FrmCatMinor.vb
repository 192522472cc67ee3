''' <summary>
''' Minor category master (menu 1005): the rows of Mast_Category_Minor.
''' FrmSubMaster holds this master's checks and save (Screen_Type.Minor_Cat); this screen is
''' FrmSubMaster opened in that mode under the name FrmMain calls.
''' </summary>
Public Class FrmCatMinor

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Me.Master_Type = Screen_Type.Minor_Cat
    End Sub

    ''' <summary>
    ''' After FrmSubMaster's load: this type's captions, and its rows in the lookup under the column
    ''' names the lookup's fill reads (Maj_Code, Maj_Id, Maj_Name, Maj_Order, Maj_Status).
    ''' </summary>
    Private Sub FrmCatMinor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Me.Text = "Minor Category Master"
            LblMajCode.Text = "Minor Category Code" : LblMajId.Text = "* Minor Category Id" : LblMajName.Text = "* Minor Category Name"
            CatMajor_Lov.Sql_Query = "Select Min_Code as Maj_Code, Min_Id as Maj_Id, Min_Name as Maj_Name, 0 as Maj_Order, Min_Status as Maj_Status from Mast_Category_Minor"
            CatMajor_Lov.Display()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmCatMinor_Load", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

End Class
