Imports Xunit
Imports Mibevan

''' <summary>
''' Role rights set on FrmRoleRights (menus 1032, 1033 and 1034, menu, function-key and privilege
''' security) and their effect on the logged-in role: FrmMain's Call_Menu checks them (Get_Role_Admin_Approval)
''' and the login date before it opens a screen, a screen's key bar leaves out a key taken away, a
''' privilege behind an admin's approval asks the password. Then FrmMain's own colour theme and quick
''' access buttons. Rows a test adds are removed again.
''' </summary>
Public Class Security_Tests

    Shared Sub New()
        Back_Office.Main_Form()
        Get_License_Details()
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
            With Frm.CmbRole
                .SelectedIndex = Enumerable.Range(0, .Items.Count).First(Function(I) Val(.Items(I).ItemData_Id) = Val(Login_Role))
            End With
            CType(Field(Frm, "Btn_Load"), Button).PerformClick()
            ' Enter on the Master menu lists its screens; the Allow box of distributor vs items is cleared.
            Frm.Bp_Menu.CurrentCell = Menu_Row(Frm, 1).Cells(0)
            Back_Office.Type_Key(Frm.Bp_Menu, Nothing)
            Dim Allow As DataGridViewCell = Menu_Row(Frm, 1053).Cells(CStr(Field(Frm, "FlexMnu_Rights_Allow")))
            Frm.Bp_Menu.CurrentCell = Allow
            Allow.Value = 0
            Assert.Equal(0, CInt(Con.GetValue_Params("Select Rights_Allow from Mast_Role_rights where Rights_Menu_Id = 1053 and Rights_Role_Code = @P0", Val(Login_Role))))
            ' The role's rights as the login loads them; the menu then opens nothing.
            Set_Role_Rights()
            Main.Call_Menu(1053)
            Assert.DoesNotContain(Main.MdiChildren, Function(C) C.Tag & "" = "1053")
            ' Given back on the screen, the menu opens its screen again.
            Allow.Value = 1
            Set_Role_Rights()
            Back_Office.Open_Menu(1053).Dispose()
        Finally
            Closer.Dispose()
            If Frm IsNot Nothing Then Frm.Dispose()
            Con.Execute_Params("Delete from Mast_Role_rights where Rights_Menu_Id = 1053 and Rights_Role_Code = @P0", Val(Login_Role))
            Set_Role_Rights()
        End Try
    End Sub

    <Fact>
    Public Sub Function_Key_Taken_From_A_Role_Leaves_The_Screen()
        Dim Frm As FrmRoleRights = Nothing
        Dim Item As FrmItem = Nothing
        Dim Closer As New Modal_Closer
        Try
            Frm = CType(Back_Office.Open_Menu(1033), FrmRoleRights)
            With Frm.CmbRole
                .SelectedIndex = Enumerable.Range(0, .Items.Count).First(Function(I) Val(.Items(I).ItemData_Id) = Val(Login_Role))
            End With
            With CType(Field(Frm, "Cmb_Screen"), ComboBox)
                .SelectedIndex = Enumerable.Range(0, .Items.Count).First(Function(I) Val(.Items(I).ItemData_Id) = 1015)
            End With
            CType(Field(Frm, "Btn_Load"), Button).PerformClick()
            ' The item master's Save key (program 10152) is taken from the role.
            Dim Prg_Column As String = Field(Frm, "FlexMnu_Rights_Prg_Code")
            Dim Allow As DataGridViewCell = Frm.Bp_Menu.Rows.Cast(Of DataGridViewRow).First(Function(R) Val(R.Cells(Prg_Column).Value & "") = 10152).Cells(CStr(Field(Frm, "FlexMnu_Rights_Allow")))
            Frm.Bp_Menu.CurrentCell = Allow
            Allow.Value = 0
            Set_Role_Rights()
            Back_Office.Main_Form().Call_Menu(1015)
            Item = Back_Office.Main_Form().MdiChildren.OfType(Of FrmItem).Last
            Assert.Equal("10151", Item.FuncKey_1.Tag & "")
            Assert.Equal("", Item.FuncKey_2.Tag & "")
        Finally
            Closer.Dispose()
            If Item IsNot Nothing Then Item.Dispose()
            If Frm IsNot Nothing Then Frm.Dispose()
            Con.Execute_Params("Delete from Mast_Role_rights where Rights_Screen_Code = 1015 and Rights_Role_Code = @P0", Val(Login_Role))
            Set_Role_Rights()
        End Try
    End Sub

    <Fact>
    Public Sub Setting_Changed_On_The_Configuration_Screen_Is_Read_Back()
        Dim Frm As FrmRoleRights = Nothing
        Dim Before As String = Get_Config_Value(108, 3)
        Dim Closer As New Modal_Closer
        Try
            Frm = CType(Back_Office.Open_Menu(1043), FrmRoleRights)
            With CType(Field(Frm, "Cmb_Screen"), ComboBox)
                .SelectedIndex = Enumerable.Range(0, .Items.Count).First(Function(I) Val(.Items(I).ItemData_Id) = 108)
            End With
            CType(Field(Frm, "Btn_Load"), Button).PerformClick()
            ' The touch screen's category columns (key 3) set to 2.
            Dim Key_Column As String = Field(Frm, "FlexCfg_KeyValue")
            Dim Value As DataGridViewCell = Frm.Bp_Menu.Rows.Cast(Of DataGridViewRow).First(Function(R) Val(R.Cells(Key_Column).Value & "") = 3).Cells(CStr(Field(Frm, "FlexCfg_Value")))
            Frm.Bp_Menu.CurrentCell = Value
            Value.Value = "2"
            Get_Config_data()
            Assert.Equal("2", Get_Config_Value(108, 3))
        Finally
            Closer.Dispose()
            If Frm IsNot Nothing Then Frm.Dispose()
            Con.Execute_Params("Update Mast_Config set Cfg_value = @P0 where Cfg_Screen_Code = 108 and Cfg_KeyValue = 3", Before)
            Get_Config_data()
        End Try
    End Sub

    <Fact>
    Public Sub Colour_Theme_Picked_Is_The_Next_Start_Default()
        Dim Main As FrmMain = Back_Office.Main_Form()
        Dim Colour As ToolStripSplitButton = Field(Main, "Mnu_Colour")
        Dim Before As String = Con.GetValue("Select Cfg_value from Mast_Config_User where Cfg_KeyValue = 'DefColor'") & ""
        Try
            Dim Red As ToolStripItem = Colour.DropDownItems.Cast(Of ToolStripItem).First(Function(I) I.Text = "Red")
            Red.PerformClick()
            ' The start reads it back (ModConnect.main) as the user's colour theme.
            ModConnect.main()
            Assert.Equal(CInt(Red.Tag), CInt(UserColourTheme))
        Finally
            Con.Execute("Delete from Mast_Config_User where Cfg_KeyValue = 'DefColor'")
            If Before <> "" Then Con.Execute_Params("Insert into Mast_Config_User (Cfg_User_Code, Cfg_Ctr_Code, Cfg_KeyValue, Cfg_value, ts) values (0, '', 'DefColor', @P0, getdate())", Before)
            ModConnect.main()
        End Try
    End Sub

    ''' <summary>
    ''' Plays the user on the password boxes (Bp_UserInput) a job opens: each gets the next of Answers
    ''' typed in; a message without a box is closed. Keeps the messages in Texts.
    ''' </summary>
    Private Shared Function Typing(ByVal Texts As List(Of String), ParamArray Answers() As String) As Timer
        Dim Queue As New Queue(Of String)(Answers)
        Dim Tick As New Timer With {.Interval = 200}
        Dim Part = Function(Box As Object, Name As String) GetType(Relax_MsgBox.Bp_Message_Box).GetField(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Box)
        AddHandler Tick.Tick, Sub()
                                  For Each Box In Application.OpenForms.OfType(Of Relax_MsgBox.Bp_Message_Box).Where(Function(B) CType(Part(B, "MsgBox_Form"), Form).Modal).ToList
                                      Texts.Add(Part(Box, "LblBox").Text & Part(Box, "Rtb").Text)
                                      If CType(Part(Box, "TxtBox"), Control).Visible And Queue.Count > 0 Then Part(Box, "TxtBox").Text = Queue.Dequeue()
                                      CType(Part(Box, "MsgBox_Form"), Form).Close()
                                  Next
                              End Sub
        Tick.Start()
        Return Tick
    End Function

    <Fact>
    Public Sub Privilege_Taken_Is_Refused_And_One_Behind_Admin_Approval_Asks_The_Password()
        Dim Frm As FrmRoleRights = Nothing
        Try
            Frm = CType(Back_Office.Open_Menu(1034), FrmRoleRights)
            With Frm.CmbRole
                .SelectedIndex = Enumerable.Range(0, .Items.Count).First(Function(I) Val(.Items(I).ItemData_Id) = Val(Login_Role))
            End With
            ' The purchase screen's privileges: ordering more than the reorder suggests (1000006).
            With CType(Field(Frm, "Cmb_Screen"), ComboBox)
                .SelectedIndex = Enumerable.Range(0, .Items.Count).First(Function(I) Val(.Items(I).ItemData_Id) = 16)
            End With
            CType(Field(Frm, "Btn_Load"), Button).PerformClick()
            Dim Prg_Column As String = Field(Frm, "FlexMnu_Rights_Prg_Code")
            Dim Row As DataGridViewRow = Frm.Bp_Menu.Rows.Cast(Of DataGridViewRow).First(Function(R) Val(R.Cells(Prg_Column).Value & "") = 1000006)
            Dim Allowed = Function() Get_Role_Admin_Approval(0, 16, 1000006, Role_Rights_Dv, True, "", "", MessageBoxIcon.None)
            ' The users the approval checks, as the login loads them (another test's outlet login may have changed the connection).
            Set_User_DataSet()
            Frm.Bp_Menu.CurrentCell = Row.Cells(CStr(Field(Frm, "FlexMnu_Rights_Allow")))
            Frm.Bp_Menu.CurrentCell.Value = 0
            Set_Role_Rights()
            Assert.False(Allowed())
            ' Put behind an admin's approval: a wrong password is refused and asked again, an admin's passes.
            Frm.Bp_Menu.CurrentCell = Row.Cells(CStr(Field(Frm, "FlexMnu_Rights_Admin_Approval")))
            Frm.Bp_Menu.CurrentCell.Value = 1
            Set_Role_Rights()
            Dim Texts As New List(Of String)
            Using Typist As Timer = Typing(Texts, "Nope", CStr(Con.GetValue("Select User_Password from Mast_User where User_Id = 'admin'")))
                Assert.True(Allowed())
            End Using
            Assert.Contains(Texts, Function(T) T.Contains("Invalid Password"))
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            Con.Execute_Params("Delete from Mast_Role_rights where Rights_Screen_Code = 16 and Rights_Prg_Code = 1000006 and Rights_Role_Code = @P0", Val(Login_Role))
            Set_Role_Rights()
        End Try
    End Sub

    <Fact>
    Public Sub Menu_Opens_Nothing_When_The_Login_Date_Is_Not_Todays()
        Dim Main As FrmMain = Back_Office.Main_Form()
        Dim Day As String = Login_Date
        Try
            Using Closer As New Modal_Closer
                Login_Date = Format(GetSqlDate().AddDays(-1), "dd/MM/yyyy")
                Main.Call_Menu(1053)
                Assert.DoesNotContain(Main.MdiChildren, Function(C) C.Tag & "" = "1053")
                Assert.Contains(Closer.Texts, Function(T) T.Contains("System Date not matched with Login Date"))
            End Using
        Finally
            Login_Date = Day
        End Try
    End Sub

    <Fact>
    Public Sub Quick_Access_Button_Opens_Its_Screen()
        ' A main window of the test's own: the menus marked for quick access get a button on its toolbar.
        Dim Main As New FrmMain
        Try
            Main.Show()
            Dim Button As ToolStripItem = CType(Field(Main, "ToolHead"), ToolStrip).Items.Cast(Of ToolStripItem).Single(Function(I) Val(I.Tag & "") = 2001)
            Button.PerformClick()
            Assert.Contains(Main.MdiChildren, Function(C) TypeOf C Is FrmPurchase And C.Tag & "" = "2001")
        Finally
            Main.Dispose()
        End Try
    End Sub
End Class
