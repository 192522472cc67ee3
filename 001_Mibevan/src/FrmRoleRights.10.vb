Partial Public Class FrmRoleRights

#Region "Grid column names"
    Private FlexMnu_Rights_Sno, FlexMnu_Rights_Menu_Name, FlexMnu_Rights_Prg_Name, FlexMnu_Rights_Prg_Name_Dsiplay As Object
    Private FlexMnu_Rights_Menu_Parent_Code, FlexMnu_Rights_Menu_Parent_Name As Object
    ''' <summary>Text columns the grids start with; their check and combo columns are added after them.</summary>
    Private Const FlexCfg_Cols As Integer = 12, FlexMu_Cols As Integer = 4

    Public Sub New()
        Name_Flex_Columns(Me)
    End Sub
#End Region

End Class
