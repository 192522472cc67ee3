''' <summary>
''' Minor category master (menu 1005): the rows of Mast_Category_Minor.
''' FrmSubMaster holds this master's list, checks and save (Screen_Type.Minor_Cat); this screen is
''' FrmSubMaster opened in that mode under the name FrmMain calls.
''' </summary>
Public Class FrmCatMinor

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Me.Master_Type = Screen_Type.Minor_Cat
    End Sub

End Class
