''' <summary>
''' Item (inter) category master (menu 1006): the rows of Mast_Category_Inter.
''' FrmSubMaster holds this master's list, checks and save (Screen_Type.Inter_Cat); this screen is
''' FrmSubMaster opened in that mode under the name FrmMain calls.
''' </summary>
Public Class FrmCatInter

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Me.Master_Type = Screen_Type.Inter_Cat
    End Sub

End Class
