''' <summary>
''' Major category master (menu 1004): the rows of Mast_Category_Major.
''' FrmSubMaster holds this master's list, checks and save (Screen_Type.Major_Cat); this screen is
''' FrmSubMaster opened in that mode under the name FrmMain calls.
''' </summary>
Public Class FrmCatMajor

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Me.Master_Type = Screen_Type.Major_Cat
    End Sub

End Class
