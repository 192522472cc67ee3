Partial Public Class FrmRoleRights

#Region "Grid column names"
    Private FlexMnu_Rights_Sno, FlexMnu_Rights_Menu_Name, FlexMnu_Rights_Prg_Name, FlexMnu_Rights_Prg_Name_Dsiplay As Object
    Private FlexMnu_Rights_Menu_Parent_Code, FlexMnu_Rights_Menu_Parent_Name As Object
    ''' <summary>Text columns the grids start with; their check and combo columns are added after them.</summary>
    Private Const FlexCfg_Cols As Integer = 12, FlexMu_Cols As Integer = 4

    ''' <summary>
    ''' The form's fixed parts, which DesignForm places and sizes when the form loads: the heading,
    ''' the top panel with the role label and list, the grid in the middle panel, the bottom panel.
    ''' </summary>
    Public Sub New()
        Name_Flex_Columns(Me)
        Me.Size = New Size(1000, 600) : Me.KeyPreview = True
        Lblformhead = New CButtonLib.CButton With {.Parent = Me}
        Lblformhead.ColorFillBlend = New CButtonLib.cBlendItems With {.iColor = New Color() {Color.White, Color.White, Color.White, Color.White}, .iPoint = New Single() {0, 0.3, 0.7, 1}}
        Pan_Top.Height = 40 : Pan_Top.Parent = Me : Pan_Fill.Parent = Me : Pan_Bot.Parent = Me
        LblRole.SetBounds(10, 10, 80, 21) : LblRole.Text = "Role" : LblRole.Font = New Font("Verdana", 9, FontStyle.Bold) : LblRole.Parent = Pan_Top
        CmbRole.SetBounds(95, 8, 200, 21) : CmbRole.DropDownStyle = ComboBoxStyle.DropDownList
        Bp_Menu.Width = 1000 : Bp_Menu.Parent = Pan_Fill
    End Sub
#End Region

End Class
