Imports Xunit
Imports Mibevan

''' <summary>
''' Role rights set on FrmRoleRights (menu 1032, menu security) and their effect on the logged-in
''' role: FrmMain's Call_Menu checks them (Get_Role_Admin_Approval) before it opens a screen. Rows a
''' test adds are removed again.
''' </summary>
Public Class Security_Tests

    Shared Sub New()
        Back_Office.Main_Form()
    End Sub

    ''' <summary>A value a screen keeps in a private field (the grid's column names, its buttons).</summary>
    Private Shared Function Field(ByVal Frm As Form, ByVal Name As String) As Object
        Const Flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance
        Dim Prop = Frm.GetType().GetProperty(Name, Flags)
        Return If(Prop IsNot Nothing, Prop.GetValue(Frm), Frm.GetType().GetField(Name, Flags).GetValue(Frm))
    End Function

    ''' <summary>The grid row whose menu code column holds Menu_Id.</summary>
    Private Shared Function Menu_Row(ByVal Frm As FrmRoleRights, ByVal Menu_Id As Integer) As DataGridViewRow
        Dim Code_Column As String = Field(Frm, "FlexMnu_Rights_Menu_Code")
        Return Frm.Bp_Menu.Rows.Cast(Of DataGridViewRow).First(Function(R) Val(R.Cells(Code_Column).Value & "") = Menu_Id)
    End Function

    <Fact>
    Public Sub Menu_Taken_From_A_Role_No_Longer_Opens()
        Dim Main As FrmMain = Back_Office.Main_Form()
        Dim Frm As FrmRoleRights = Nothing
        Dim Closer As New Modal_Closer
        Try
            Frm = CType(Back_Office.Open_Menu(1032), FrmRoleRights)
            Console.Error.WriteLine("DBG " & String.Join(" // ", Closer.Texts) & " items=" & Frm.CmbRole.Items.Count & " text=" & Frm.Text & " head=" & (Frm.Lblformhead Is Nothing) & " rows=" & Frm.Bp_Menu.RowCount)
            Back_Office.Run(Frm, "DesignForm")
            Console.Error.WriteLine("DBG " & String.Join(" // ", Closer.Texts) & " items=" & Frm.CmbRole.Items.Count & " text=" & Frm.Text & " head=" & (Frm.Lblformhead Is Nothing) & " rows=" & Frm.Bp_Menu.RowCount)
            With Frm.CmbRole
                .SelectedIndex = Enumerable.Range(0, .Items.Count).First(Function(I) Val(.Items(I).ItemData_Id) = Val(Login_Role))
            End With
            Back_Office.Run(Frm, "Button_Click", Field(Frm, "Btn_Load"), EventArgs.Empty)
            ' Enter on the Master menu lists its screens; the steward master's Allow box is cleared.
            Frm.Bp_Menu.CurrentCell = Menu_Row(Frm, 1).Cells(0)
            Back_Office.Type_Key(Frm.Bp_Menu, Nothing)
            Dim Allow As DataGridViewCell = Menu_Row(Frm, 1087).Cells(CStr(Field(Frm, "FlexMnu_Rights_Allow")))
            Frm.Bp_Menu.CurrentCell = Allow
            Allow.Value = 0
            Assert.Equal(0, CInt(Con.GetValue_Params("Select Rights_Allow from Mast_Role_rights where Rights_Menu_Id = 1087 and Rights_Role_Code = @P0", Val(Login_Role))))
            ' The role's rights as the login loads them; the menu then opens nothing.
            Set_Role_Rights()
            Dim Before As Integer = Main.MdiChildren.OfType(Of FrmSubMaster).Count
            Main.Call_Menu(1087)
            Assert.Equal(Before, Main.MdiChildren.OfType(Of FrmSubMaster).Count)
        Finally
            Console.Error.WriteLine("DBG " & String.Join(" // ", Closer.Texts))
            Closer.Dispose()
            If Frm IsNot Nothing Then Frm.Dispose()
            Con.Execute_Params("Delete from Mast_Role_rights where Rights_Menu_Id = 1087 and Rights_Role_Code = @P0", Val(Login_Role))
            Set_Role_Rights()
        End Try
    End Sub
End Class
