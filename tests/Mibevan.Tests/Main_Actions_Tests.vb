' Drives FrmMain's own menu actions and the screens they open the way a user would, then checks
' the database rows and messages that result. Each test opens its screen through
' Back_Office.Open_Menu or Call_Menu, usually under a Using block holding an Answering timer that
' answers the modal lists and message boxes a job raises, one queued answer per box, and records
' their texts. Field reads the private controls and column names the tests need. Pick chooses a
' row in a screen's own list. Finally blocks dispose the screen first, then delete the rows the
' test inserted, so a failed assertion leaves nothing behind for the next test.
Imports Xunit
Imports Mibevan

''' <summary>
''' FrmMain's own actions and the screens its menu opens beside the masters, driven as a user drives
''' them: the menu password (1072), favourites, outlet login (8017), exit (9), FrmDistItem's modes
''' (1053, 1073, 1074, 1093, 1103, 1105), export/import (1066), external backup (1084) and the price change
''' entry (4004). Rows a test adds are removed again.
''' </summary>
Public Class Main_Actions_Tests

    ''' <summary>
    ''' Runs once for the class, before its first test. The shared main window is made first; the
    ''' licence and role-rights calls come after it, and every test relies on all three.
    ''' </summary>
    Shared Sub New()
        Back_Office.Main_Form()
        Get_License_Details()
        Set_Role_Rights()
    End Sub

    ''' <summary>A value a screen keeps in a private field (the grid's column names, its buttons).</summary>
    Private Shared Function Field(ByVal Obj As Object, ByVal Name As String) As Object
        ' Public and NonPublic are both given, so one lookup finds the designer's private controls
        ' as well as public members.
        Const Flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance
        Dim Prop = Obj.GetType().GetProperty(Name, Flags)
        ' The property is tried first and the field second. A name that is neither makes GetField
        ' return Nothing and the GetValue call throw, so a misspelt name stops the test at this
        ' point.
        Return If(Prop IsNot Nothing, Prop.GetValue(Obj), Obj.GetType().GetField(Name, Flags).GetValue(Obj))
    End Function

    ''' <summary>
    ''' Plays the user on the modal forms a job opens, one answer each from Answers: a list (Cls_Lov)
    ''' gets it typed into its search and Enter; a message box has its button of that caption
    ''' clicked, else gets it typed into its input box and is closed. Keeps the messages in Texts.
    ''' </summary>
    Private Shared Function Answering(ByVal Texts As List(Of String), ParamArray Answers() As String) As Timer
        ' Answers are used strictly in queue order. Once the queue is empty, every later box gets
        ' the empty answer.
        Dim Queue As New Queue(Of String)(Answers)
        ' A Windows Forms timer ticks on the UI thread, and a modal dialog's own message loop
        ' dispatches it. That is how the answers reach boxes while the call that opened them is
        ' still blocked.
        Dim Tick As New Timer With {.Interval = 200}
        ' Reads one of the message box's private parts by name: its inner form MsgBox_Form, the
        ' label LblBox, the rich text Rtb, the buttons Button_1 to Button_3 and the input TxtBox.
        Dim Part = Function(Box As Object, Name As String) GetType(Relax_MsgBox.Bp_Message_Box).GetField(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Box)
        AddHandler Tick.Tick, Sub()
                                  ' The open forms are copied to a list first, because closing a
                                  ' dialog inside the loop would change Application.OpenForms
                                  ' during the enumeration.
                                  For Each Frm As Form In Application.OpenForms.Cast(Of Form).ToList
                                      ' The answer is only peeked here. It is taken off the queue
                                      ' at the end of the loop, and only by a list or a message
                                      ' box.
                                      Dim Answer As String = If(Queue.Count > 0, Queue.Peek, "")
                                      If TypeOf Frm Is Cls_Lov AndAlso Frm.Modal Then
                                          ' The list's first control is its Bp_Lov. Its search key
                                          ' handler is called directly with Enter, so no focus or
                                          ' real keystroke is needed.
                                          Dim Lov = CType(Frm.Controls(0), ZendeNo.Bp_Lov)
                                          Lov.TxtSearch.Text = Answer
                                          Lov.TxtSearch_KeyDown(Lov.TxtSearch, New KeyEventArgs(Keys.Enter))
                                      ElseIf TypeOf Frm Is Relax_MsgBox.Bp_Message_Box AndAlso Part(Frm, "MsgBox_Form").Modal Then
                                          ' The label and the rich text together make the whole
                                          ' message, which the tests search with Contains.
                                          Texts.Add(Part(Frm, "LblBox").Text & Part(Frm, "Rtb").Text)
                                          ' The caption is compared without its access-key
                                          ' ampersand, so the answer "Yes" matches "&Yes". Only
                                          ' visible buttons count, and the first match in
                                          ' Button_1, Button_2, Button_3 order wins.
                                          Dim Btn As Button = {"Button_1", "Button_2", "Button_3"}.Select(Function(N) CType(Part(Frm, N), Button)).FirstOrDefault(Function(B) B.Visible And B.Text.Replace("&", "") = Answer)
                                          If Btn IsNot Nothing Then
                                              Btn.PerformClick()
                                          Else
                                              ' With no button of that caption, the answer goes
                                              ' into the input box and the box is closed. This is
                                              ' how a password prompt gets its text, and how the
                                              ' empty answer dismisses a plain message.
                                              Part(Frm, "TxtBox").Text = Answer
                                              Part(Frm, "MsgBox_Form").Close()
                                          End If
                                      Else
                                          ' Any other dialog (an error message) is closed unanswered.
                                          If Frm.Modal And Not Frm.GetType() Is GetType(Form) Then Texts.Add(Frm.Text & ": " & Frm.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(Frm)) : Frm.Close()
                                          ' Skipping the dequeue means an unanswered error dialog,
                                          ' or any non-modal form such as the main window, leaves
                                          ' the current answer for the next list or box.
                                          Continue For
                                      End If
                                      ' Here a list or box has taken the front answer. If two are
                                      ' open in the same tick, they take consecutive answers.
                                      If Queue.Count > 0 Then Queue.Dequeue()
                                  Next
                              End Sub
        ' The timer is already running when returned. The caller's Using disposes it, and disposal
        ' stops the ticks before the Finally cleanup runs.
        Tick.Start()
        Return Tick
    End Function

    ''' <summary>Picks the row whose sort column starts with Text in a screen's list, as typing and Enter do.</summary>
    Private Shared Sub Pick(ByVal Lov As ZendeNo.Bp_Lov, ByVal Text As String)
        Lov.TxtSearch.Text = Text
        ' The text is set whole rather than typed key by key. Pick is used on a screen's own list
        ' field right after the Enter that opened it, whereas Answering handles lists shown
        ' modally.
        Back_Office.Type_Key(Lov.TxtSearch, Nothing)
    End Sub

    ''' <summary>A FrmMain of the test's own, logged in as the shared one: what ends it leaves the others.</summary>
    Private Shared Function Own_Main() As FrmMain
        Dim Main As New FrmMain
        ' Callers dispose it in Finally even when the test has already closed it, and a second
        ' Dispose on a form does nothing.
        Main.Show()
        Return Main
    End Function

    <Fact>
    Public Sub Menu_Password_Set_Is_Asked_Before_Its_Screen()
        Dim Main As FrmMain = Back_Office.Main_Form()
        Dim Frm As FrmRoleRights = Nothing
        Try
            ' The role rights screen lists the menus in Bp_Menu once Load is clicked.
            Frm = CType(Back_Office.Open_Menu(1072), FrmRoleRights)
            CType(Field(Frm, "Btn_Load"), Button).PerformClick()
            ' The grid's column names are read from the screen's own fields, so a renamed column
            ' is followed without editing the test.
            Dim Code_Column As String = Field(Frm, "FlexMnu_Rights_Menu_Code")
            ' First throws when the menu code is not listed, which stops the test if Load did not
            ' bring the menu in.
            Dim Row = Function(Id As Integer) Frm.Bp_Menu.Rows.Cast(Of DataGridViewRow).First(Function(R) Val(R.Cells(Code_Column).Value & "") = Id)
            Frm.Bp_Menu.CurrentCell = Row(1).Cells(0)
            Back_Office.Type_Key(Frm.Bp_Menu, Nothing)
            ' The password typed into the menu's cell, as a user types it.
            Frm.Bp_Menu.CurrentCell = Row(1053).Cells(CStr(Field(Frm, "FlexMnu_Rights_Menu_Password")))
            ' BeginEdit, a new editing text and EndEdit is the whole of the user's typing. The
            ' assertion right after shows that ending the cell's edit is what writes
            ' Menu_Password, with no separate save.
            Frm.Bp_Menu.BeginEdit(True)
            Frm.Bp_Menu.EditingControl.Text = "Pw14"
            Frm.Bp_Menu.EndEdit()
            Assert.Equal("Pw14", Con.GetValue("Select Menu_Password from Mast_Menu where Menu_Id = 1053") & "")
            ' As the login loads it: no password given opens nothing; a wrong one is refused and asked again.
            Set_Menu_Rights()
            Dim Texts As New List(Of String)
            ' Answers traced: Call_Menu's password prompt gets "" and is closed empty, so no child
            ' tagged 1053 appears. Open_Menu's prompt then gets "Nope", the "Invalid Password" box
            ' gets "" and is closed, and the repeated prompt gets "Pw14", which opens the screen.
            Using Typist As Timer = Answering(Texts, "", "Nope", "", "Pw14")
                Main.Call_Menu(1053)
                ' A child opened from the menu carries its menu id in Tag. That is how the tests
                ' find it.
                Assert.DoesNotContain(Main.MdiChildren, Function(C) C.Tag & "" = "1053")
                Back_Office.Open_Menu(1053).Dispose()
            End Using
            Assert.Contains(Texts, Function(T) T.Contains("Invalid Password"))
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            ' The password is cleared and the rights reloaded, because other tests open 1053 and
            ' would otherwise be stopped by its prompt.
            Con.Execute("Update Mast_Menu set Menu_Password = '' where Menu_Id = 1053")
            Set_Menu_Rights()
        End Try
    End Sub

    <Fact>
    Public Sub Open_Screen_Is_Added_To_Favourites_Opened_From_There_And_Removed()
        Dim Main As FrmMain = Back_Office.Main_Form()
        Dim Favourite As ToolStripSplitButton = Field(Main, "Mnu_Favourite")
        Dim Frm As Form = Nothing
        ' Closer.Texts collects the messages of the boxes it closes. It stays empty when adding a
        ' favourite raises no box.
        Dim Closer As New Modal_Closer
        Try
            Frm = Back_Office.Open_Menu(1053)
            ' The screen the user works on is the active child of the window that has the focus.
            Back_Office.Focus_Window(Main)
            Frm.Activate()
            ' PerformButtonClick clicks the split button's own face, not its drop-down arrow.
            Favourite.PerformButtonClick()
            Assert.Empty(Closer.Texts)
            ' A favourite is one Mast_Config_User row for the logged-in user, keyed FavMenu, with
            ' the menu id as its value.
            Assert.Equal(1, CInt(Con.GetValue_Params("Select count(*) from Mast_Config_User where Cfg_User_Code = @P0 and Cfg_KeyValue = 'FavMenu' and Cfg_value = '1053'", Login_Code)))
            Frm.Dispose()
            ' Single also checks that the screen was added once. Its drop-down item carries the
            ' menu id in Tag, and clicking it opens the screen again.
            Favourite.DropDownItems.Cast(Of ToolStripItem).Single(Function(I) Val(I.Tag & "") = 1053).PerformClick()
            Frm = Main.MdiChildren.First(Function(C) C.Tag & "" = "1053")
            ' Clicked again on the same screen, it leaves the favourites.
            Frm.Activate()
            Favourite.PerformButtonClick()
            ' The second click on the same active screen removes its entry, leaving the drop-down
            ' empty.
            Assert.Empty(Favourite.DropDownItems)
        Finally
            Closer.Dispose()
            If Frm IsNot Nothing Then Frm.Dispose()
            ' Deleted by key and user, so the row goes even when an assertion stopped the test
            ' half way.
            Con.Execute_Params("Delete from Mast_Config_User where Cfg_User_Code = @P0 and Cfg_KeyValue = 'FavMenu'", Login_Code)
        End Try
    End Sub

    <Fact>
    Public Sub Outlet_Login_Leaves_Only_The_Reports_And_An_Unreachable_Outlet_Is_Told()
        ' The outlet login changes the menus this window holds, so it runs on a window of its own.
        Dim Main As FrmMain = Own_Main()
        Dim Reg As New ZendeNo.Cls_RegisterIni
        Dim Ini As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(ZendeNo.Cls_RegisterIni).Assembly.Location), "Register.ini")
        ' Register.ini is written only when none exists beside the assembly, and deleted again in
        ' Finally. An existing file is neither changed nor removed.
        Dim Own_Ini As Boolean = Not IO.File.Exists(Ini)
        Dim Texts As New List(Of String)
        Try
            ' The outlet's server, as the registration wrote it (Register.ini) for this one.
            If Own_Ini Then
                Dim Config As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "SqlServerStandIn", "SqlServerStandIn.exe.config")
                Reg.Get_Installation_Type = "Server" : Reg.Get_Server_DataSource = Server_DataSource
                ' If returns the environment variable when it is set, else the Sa_Password value
                ' of the add elements in that config file.
                Reg.Get_Server_Password = If(Environment.GetEnvironmentVariable("SQLSERVER_SA_PASSWORD"), XDocument.Load(Config).Descendants("add").First(Function(E) E.@key = "Sa_Password").@value)
                Reg.Write()
            End If
            ' Two outlets: 98814 points at the test's own server, and 98815 at port 1 of the local
            ' machine, where the connection fails.
            Con.Execute_Params("Insert into Mast_Branch (Branch_Code, Branch_Name, Branch_Ip, Branch_Status, Branch_Type) values (98814, 'Test outlet 98814', @P0, 1, 'O'), (98815, 'Test outlet 98815', '127.0.0.1,1', 1, 'O')", Server_DataSource)
            ' Answers traced: the first outlet login picks 98815, its "Outlet may not be
            ' connected" box gets "" and is closed, and the second login picks 98814.
            Using Typist As Timer = Answering(Texts, "Test outlet 98815", "", "Test outlet 98814")
                Main.Call_Menu(8017)
                Assert.Contains(Texts, Function(T) T.Contains("Outlet may not be connected"))
                ' After the failed login the menu table is unchanged and still holds master menu
                ' 1008.
                Assert.Single(Con_DataSet.Tables("Menu").Select("Menu_Id = 1008"))
                Main.Call_Menu(8017)
            End Using
            ' Logged in to the outlet, the menu holds its reports (2008, purchase report) and no masters.
            Assert.Empty(Con_DataSet.Tables("Menu").Select("Menu_Id = 1008"))
            Assert.Single(Con_DataSet.Tables("Menu").Select("Menu_Id = 2008"))
        Finally
            Main.Dispose()
            ' A fresh window is made and disposed at once after the outlet one, so only its
            ' construction and showing take part here.
            Own_Main().Dispose()
            Con.Execute("Delete from Mast_Branch where Branch_Code in (98814, 98815)")
            If Own_Ini Then IO.File.Delete(Ini)
        End Try
    End Sub

    <Fact>
    Public Sub Exit_Asks_And_Closes_The_Window_Only_On_Yes()
        Dim Main As FrmMain = Own_Main()
        Try
            ' "No" answers the first exit question and leaves the window open. "Yes" answers the
            ' second and closes it.
            Using Typist As Timer = Answering(New List(Of String), "No", "Yes")
                Main.Call_Menu(9)
                Assert.False(Main.IsDisposed)
                Main.Call_Menu(9)
            End Using
            Assert.True(Main.IsDisposed)
        Finally
            Main.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub Item_Is_Added_To_A_Kitchen_Note_Once_And_Removed()
        ' The lowest code among the seeded items named Tea. Val turns an empty result into 0.
        Dim Item_Code As Long = Val(Con.GetValue("Select min(Item_Code) from Mast_Item where Item_Name = 'Tea'") & "")
        Dim Frm As FrmDistItem = Nothing
        Dim Texts As New List(Of String)
        Dim Count = Function() CInt(Con.GetValue_Params("Select count(*) from Mast_Item_Kitchen_Notes where Kn_Code = 98893 and Kn_Item_Code = @P0", Item_Code))
        Try
            Con.Execute("Insert into Mast_Kitchen_Notes (Kn_Code, Kn_Id, Kn_Name, Kn_Status) values (98893, '98893', 'Test note 98893', 1)")
            ' Two "Yes" answers: one for the question adding the item to the note, one for the
            ' removal.
            Using Typist As Timer = Answering(Texts, "Yes", "Yes")
                Frm = CType(Back_Office.Open_Menu(1093), FrmDistItem)
                ' The user types into a box (it has the focus) and Enter opens its list; the note list is searched by code.
                Dim Type_In = Sub(Box As String, Text As String)
                                  ' Field returns Object, so Focus and Type_Key are bound late
                                  ' here. The box is focused first because the key goes to it.
                                  Field(Frm, Box).Focus()
                                  Back_Office.Type_Key(Field(Frm, Box), Text)
                              End Sub
                Type_In("Txt_KitchenNote", "98893")
                ' The note list is searched by the note's code, not its name.
                Pick(Field(Frm, "Lov_Kitchen"), "98893")
                Type_In("Txt_ItemName", "Tea")
                Pick(Field(Frm, "Lov_Item"), "Tea")
                Assert.Equal(1, Count())
                ' Picked again, the item is found in the note's list and not added twice.
                Type_In("Txt_ItemName", "Tea")
                Pick(Field(Frm, "Lov_Item"), "Tea")
                Assert.Equal(1, Count())
                ' Ticked and removed with the screen's Remove key.
                CType(Field(Frm, "Dgv_Item"), DataGridView).Item(CStr(Field(Frm, "FlexKit_Item_Select")), 0).Value = True
                Frm.FuncKey_1.PerformClick()
            End Using
            Assert.Equal(0, Count())
            ' Asked once to add, once to remove; no error on the way.
            Assert.Equal(2, Texts.Count)
            ' The first message is the add question. The second is the removal question, and no
            ' error message came between them.
            Assert.Contains("to this Kitchen Note list", Texts(0))
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            Con.Execute("Delete from Mast_Item_Kitchen_Notes where Kn_Code = 98893")
            Con.Execute("Delete from Mast_Kitchen_Notes where Kn_Code = 98893")
        End Try
    End Sub

    <Fact>
    Public Sub Item_Schedule_And_Stock_Limits_Are_Saved_And_Read_Back()
        Dim Item_Code As Long = Val(Con.GetValue("Select min(Item_Code) from Mast_Item where Item_Name = 'Tea'") & "")
        Dim Frm As FrmDistItem = Nothing
        Dim Texts As New List(Of String)
        Try
            ' No answers are queued, so each box gets "" and is closed.
            Using Typist As Timer = Answering(Texts)
                Frm = CType(Back_Office.Open_Menu(1074), FrmDistItem)
                ' Saved with no product picked, the screen asks for one.
                Frm.FuncKey_1.PerformClick()
                ' Texts(0) is the message raised by saving with no product.
                Assert.Contains("Please select the Product", Texts(0))
                CType(Field(Frm, "Txt_ItemName"), Control).Focus()
                Back_Office.Type_Key(Field(Frm, "Txt_ItemName"), "Tea")
                Pick(Field(Frm, "Lov_Item"), "Tea")
                Dim Grid As DataGridView = Field(Frm, "Dgv_Item")
                ' The first grid row is the item just picked. Its minimum stock and first schedule
                ' are set, then saved.
                Grid.Item(CStr(Field(Frm, "FlexSch_Item_Minstk")), 0).Value = "5"
                Grid.Item(CStr(Field(Frm, "FlexSch_Sch1")), 0).Value = "1"
                Frm.FuncKey_1.PerformClick()
                ' Both values come back in one string, e.g. "5|1" for minimum stock 5 and schedule
                ' 1.
                Assert.Equal("5|1", Con.GetValue_Params("Select SchItem_min_stk + '|' + SchItem_sch1 from Mast_Schedule_Item_Dtl where SchItem_Item_Code = @P0", Item_Code) & "")
                ' Picked again, the item shows what was saved.
                Back_Office.Type_Key(Field(Frm, "Txt_ItemName"), "Tea")
                Pick(Field(Frm, "Lov_Item"), "Tea")
                ' Picking the item again reloads its row from the table, so 5 shows what was
                ' stored rather than what was typed.
                Assert.Equal(5, Val(Grid.Item(CStr(Field(Frm, "FlexSch_Item_Minstk")), 0).Value & ""))
            End Using
            ' The second message is the one that followed the save.
            Assert.Contains("Data Updated Successfully", Texts(1))
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            Con.Execute_Params("Delete from Mast_Schedule_Item_Dtl where SchItem_Item_Code = @P0", Item_Code)
        End Try
    End Sub

    <Fact>
    Public Sub Item_Made_Tradable_Gets_Its_New_Price_Only_At_Or_Below_Its_Mrp()
        Dim Frm As FrmDistItem = Nothing
        Dim Texts As New List(Of String)
        Try
            ' The item starts not tradable (Item_Is_Trade 0) with one batch at selling 20 and MRP
            ' 25.
            Con.Execute("Insert into Mast_Item (Item_Code, Item_Id, Item_Name, Item_Selling, Item_Mrp, Item_Status, Item_Is_Trade) values (98803, '98803', 'Test trade 98803', 20, 25, 1, 0)")
            Con.Execute("Insert into Mast_Item_Batch (Batch_Code, Batch_Item_Code, Batch_Selling, Batch_Mrp) values (98803, 98803, 20, 25)")
            Using Typist As Timer = Answering(Texts, "Yes")
                Frm = CType(Back_Office.Open_Menu(1103), FrmDistItem)
                CType(Field(Frm, "Txt_ItemName"), Control).Focus()
                Back_Office.Type_Key(Field(Frm, "Txt_ItemName"), "Test trade 98803")
                Pick(Field(Frm, "Lov_Item"), "Test trade 98803")
                ' The "Yes" answer, given when the item is picked, is what turns Item_Is_Trade to
                ' 1.
                Assert.Equal(1, CInt(Con.GetValue("Select Item_Is_Trade from Mast_Item where Item_Code = 98803")))
                Dim Grid As DataGridView = Field(Frm, "Dgv_Item")
                ' The item's row is found by its code column, since the grid may list other
                ' tradable items too.
                Dim Row As DataGridViewRow = Grid.Rows.Cast(Of DataGridViewRow).First(Function(R) Val(R.Cells(CStr(Field(Frm, "FlexTrade_ItemCode"))).Value & "") = 98803)
                ' A selling price above the new MRP is refused.
                Row.Cells("New_Selling").Value = "30" : Row.Cells("New_Mrp").Value = "28"
                Frm.FuncKey_1.PerformClick()
                Assert.Contains("New Selling Must be less than or equal to New MRP", Texts.Last)
                ' With MRP 32 against selling 30, the rule holds and the save goes through.
                Row.Cells("New_Mrp").Value = "32"
                Frm.FuncKey_1.PerformClick()
            End Using
            ' The varchar cast shows three decimals. 30.000|32.000|30.000 means the item and its
            ' batch took the new selling price.
            Assert.Equal("30.000|32.000|30.000", Con.GetValue("Select cast(Item_Selling as varchar) + '|' + cast(Item_Mrp as varchar) + '|' + cast(Batch_Selling as varchar) from Mast_Item inner join Mast_Item_Batch on Batch_Item_Code = Item_Code where Item_Code = 98803") & "")
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            Con.Execute("Delete from Mast_Item_Batch where Batch_Item_Code = 98803")
            Con.Execute("Delete from Mast_Item where Item_Code = 98803")
        End Try
    End Sub

    <Fact>
    Public Sub Roles_Exported_To_Xml_Are_Imported_Back_In_Place_Of_The_Table()
        Dim Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "Export_Import_98866")
        Dim Texts As New List(Of String)
        ' The role count before the export, compared after the import.
        Dim Roles As Integer = CInt(Con.GetValue("Select count(*) from Mast_Role"))
        Try
            Using Typist As Timer = Answering(Texts)
                ' As Mnu_Export_Import (1066) sets it up, shown without its modal loop.
                Dim Frm As New FrmAlpha_Calc With {.Tag = "1066", .Multi_Setting_type = FrmAlpha_Calc.Setting_Transaction.Setting_Export_Import}
                Frm.Show()
                ' OnClick is protected and is called through reflection. On a radio button or
                ' check box it also checks them as a mouse click does, and it raises the handlers.
                Dim Click = Sub(Name As String) GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Field(Frm, Name), {EventArgs.Empty})
                ' Import asked with no type chosen is refused.
                Click("ButImport")
                Assert.Contains("Please Choose The Type", Texts(0))
                Click("RadioExport")
                Click("Chk_Roles")
                Field(Frm, "TxtExport").Text = Folder
                Click("ButExport")
                ' The export writes one XML file per table into an Export folder under the path
                ' typed.
                Assert.True(IO.File.Exists(IO.Path.Combine(Folder, "Export", "Mast_Role.Xml")))
                ' The form is disposed before the role is added, so the import runs on a fresh
                ' one.
                Frm.Dispose()
                ' A role added after the export is gone once the exported table is imported.
                Con.Execute("Insert into Mast_Role (Role_Code, Role_Name, Role_Status) values (98866, 'Test role 98866', 1)")
                Frm = New FrmAlpha_Calc With {.Tag = "1066", .Multi_Setting_type = FrmAlpha_Calc.Setting_Transaction.Setting_Export_Import}
                Frm.Show()
                Click("RadioImport")
                Click("Chk_Roles")
                ' The import reads from the Export folder itself, not from its parent.
                Field(Frm, "TxtExport").Text = IO.Path.Combine(Folder, "Export")
                Click("ButImport")
                Frm.Dispose()
            End Using
            Assert.True(Texts.Last.Contains("Data Imported Sucessfully"), String.Join("|", Texts))
            ' The role added after the export is gone, and the count equals the one before it. The
            ' import replaced the table rather than merging into it.
            Assert.Equal(0, CInt(Con.GetValue("Select count(*) from Mast_Role where Role_Code = 98866")))
            Assert.Equal(Roles, CInt(Con.GetValue("Select count(*) from Mast_Role")))
        Finally
            Con.Execute("Delete from Mast_Role where Role_Code = 98866")
            ' The export folder goes even when an assertion failed.
            If IO.Directory.Exists(Folder) Then IO.Directory.Delete(Folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub Distributor_Item_Is_Added_And_Moved_To_Another_Distributor()
        Const Item_Code As Long = 98853
        Dim Frm As FrmDistItem = Nothing
        Dim Texts As New List(Of String)
        Dim Count = Function(Dist As Long) CInt(Con.GetValue_Params("Select count(*) from Mast_Dist_Item_Dtl where DistItem_Dist_Code = @P0 and DistItem_Item_Code = @P1", Dist, Item_Code))
        Try
            ' An item of the test's own, in the masters' first manufacturer, brand, categories and floor (the list joins them).
            Con.Execute("Insert into Mast_Item (Item_Code, Item_Id, Item_Name, Item_Status, Item_Mfr, Item_Brand, Item_Cat_Major, Item_Cat_Minor, Item_Cat_Inter, Item_Floor) values (98853, '98853', 'Test item 98853', 1, 1, 1, 1, 1, 1, 1)")
            ' Two distributors, the first to take the item and the second to receive it.
            Con.Execute("Insert into Mast_Distributor (Dist_Code, Dist_Id, Dist_Name, Dist_Status) values (98853, '98853', 'Test dist 98853', 1), (98854, '98854', 'Test dist 98854', 1)")
            ' Three "Yes" answers: one for adding the item, one for each of the two moves.
            Using Typist As Timer = Answering(Texts, "Yes", "Yes", "Yes")
                Frm = CType(Back_Office.Open_Menu(1053), FrmDistItem)
                Dim Type_In = Sub(Box As String, Text As String)
                                  Field(Frm, Box).Focus()
                                  Back_Office.Type_Key(Field(Frm, Box), Text)
                              End Sub
                Type_In("Txt_DistName", "Test dist 98853")
                Pick(Field(Frm, "Lov_Dist"), "Test dist 98853")
                Type_In("Txt_ItemName", "Test item 98853")
                Pick(Field(Frm, "Lov_Item"), "Test item 98853")
                ' The collected messages become the failure text, so a refusal shows in the test's
                ' result.
                Assert.True(Count(98853) = 1, String.Join("|", Texts))
                ' Moving the ticked item to the same distributor changes nothing; to another, it moves.
                Dim Grid As DataGridView = Field(Frm, "Dgv_Item")
                Grid.Item(CStr(Field(Frm, "FlexDistItem_Select")), 0).Value = True
                ' FuncKey_5 opens the distributor list for the move. The target is picked from it.
                Frm.FuncKey_5.PerformClick()
                Pick(Field(Frm, "Lov_Dist"), "Test dist 98853")
                ' Moving to the distributor the item already has leaves a single row, neither
                ' removed nor doubled.
                Assert.Equal(1, Count(98853))
                Grid.Item(CStr(Field(Frm, "FlexDistItem_Select")), 0).Value = True
                Frm.FuncKey_5.PerformClick()
                Pick(Field(Frm, "Lov_Dist"), "Test dist 98854")
            End Using
            Assert.True(Count(98853) = 0 And Count(98854) = 1, String.Join("|", Texts))
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            ' Detail rows are deleted before the distributors and the item they point to.
            Con.Execute("Delete from Mast_Dist_Item_Dtl where DistItem_Dist_Code in (98853, 98854)")
            Con.Execute("Delete from Mast_Distributor where Dist_Code in (98853, 98854)")
            Con.Execute("Delete from Mast_Item where Item_Code = 98853")
        End Try
    End Sub

    <Fact>
    Public Sub Price_Change_Of_A_Batch_Is_Saved_Only_At_Or_Below_Its_Mrp()
        Dim Frm As FrmRateEdit = Nothing
        Dim Texts As New List(Of String)
        Try
            ' A single price product (its batches sell at one price) with two batches.
            Con.Execute("Insert into Mast_Item (Item_Code, Item_Id, Item_Name, Item_Selling, Item_Mrp, Item_Status, Item_Selling_Type) values (98804, '98804', 'Test price 98804', 20, 25, 1, 1)")
            ' Batch codes 98804 (B1, stock 7) and 98806 (B2, stock 3).
            Con.Execute("Insert into Mast_Item_Batch (Batch_Code, Batch_Item_Code, Batch_Batch_No, Batch_Selling, Batch_Mrp, Batch_Cur_Stock, Batch_WS_Price1) values (98804, 98804, 'B1', 20, 25, 7, 18), (98806, 98804, 'B2', 21, 25, 3, 18)")
            Using Typist As Timer = Answering(Texts)
                Back_Office.Main_Form().Call_Menu(4004)
                ' Last, since the shared main window may still hold rate edit screens from earlier
                ' calls.
                Frm = Back_Office.Main_Form().MdiChildren.OfType(Of FrmRateEdit).Last
                Frm.FuncKey_2.PerformClick()
                Assert.Contains("Please select the product and its batch", Texts(0))
                ' Listed among the single price products, the item is picked there; its batch from the batch list.
                Frm.Cmd_SinglePrice.PerformClick()
                Dim Row As DataGridViewRow = Frm.Dgv_Single.Rows.Cast(Of DataGridViewRow).Single(Function(R) Val(R.Cells(0).Value & "") = 98804)
                ' The protected double-click handler is called on the item's first cell, as a
                ' user's double-click on that row would.
                GetType(DataGridView).GetMethod("OnCellDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Frm.Dgv_Single, {New DataGridViewCellEventArgs(0, Row.Index)})
                Assert.Equal("Test price 98804", Frm.TxtItemName.Text)
                ' The batch list is searched by batch code, so "98804" gives B1 and not B2.
                Pick(Frm.Lov_Batch, "98804")
                ' The screen formats MRP and wholesale price with two decimals, and stock as
                ' typed.
                Assert.Equal({"B1", "25.00", "7", "18.00"}, {Frm.TxtBatchNo.Text, Frm.TxtMrp.Text, Frm.TxtStock.Text, Frm.TxtWsPrice1.Text})
                Frm.TxtNewSelling.Text = "30" : Frm.TxtNewMrp.Text = "28"
                Frm.FuncKey_2.PerformClick()
                Assert.Contains("New Selling must be less than or equal to New Mrp", Texts.Last)
                Frm.TxtNewMrp.Text = "32"
                Frm.FuncKey_2.PerformClick()
            End Using
            Assert.Equal("30.000|32.000", Con.GetValue("Select cast(Item_Selling as varchar) + '|' + cast(Item_Mrp as varchar) from Mast_Item where Item_Code = 98804") & "")
            ' Only B1 was picked, yet both batches took 30 and 32. A single price product's
            ' batches change together.
            Assert.Equal(2, CInt(Con.GetValue("Select count(*) from Mast_Item_Batch where Batch_Item_Code = 98804 and Batch_Selling = 30 and Batch_Mrp = 32")))
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            ' Saving writes Audit_Rate_Edit rows for the item, so they are deleted before its
            ' batches and the item.
            Con.Execute("Delete from Audit_Rate_Edit where RE_Item_Code = 98804")
            Con.Execute("Delete from Mast_Item_Batch where Batch_Item_Code = 98804")
            Con.Execute("Delete from Mast_Item where Item_Code = 98804")
        End Try
    End Sub

    <Fact>
    Public Sub External_Backup_Shows_The_Last_Backups_That_Were_Recorded()
        Dim Before As DataRow = Nothing
        Dim Texts As New List(Of String)
        ' Info_Backup is copied before the change. Its first row's four columns are written back
        ' in Finally, and that Update has no Where clause, so it touches every row as the change
        ' does.
        Con.Fill_DataSet("Select * from Info_Backup", "Info_Backup_Before", False)
        Before = Con_DataSet.Tables("Info_Backup_Before").Rows(0)
        Try
            ' As 011's backup records a full one (an hour ago), the external backup's time as the seed has it (none yet).
            Con.Execute_Params("Update Info_Backup set Bak_Name_Full = 'Full\Bak_98884.bak', Bak_DateTime = @P0", Now.AddHours(-1))
            IO.Directory.CreateDirectory(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Backup"))
            ' Both are disposed at the end of the block, the form before the timer.
            Using Typist As Timer = Answering(Texts), Frm As New ZendeNo.FrmManualBackup With {.Tag = "1084"}
                ' As Mnu_External_Backup (1084) opens it, shown without its modal loop; it first asks for the disk.
                Frm.Show()
                ' Single: the disk question is the one message the screen raised on opening.
                Assert.Contains("USB/Removable Hard Disk", Texts.Single)
                Assert.Equal("Full\Bak_98884.bak", Field(Frm, "LblFullBackup").Text)
                ' An hour ago is shown as " 1 Hours", with a leading space.
                Assert.StartsWith(" 1 Hours", Field(Frm, "LblBackup").Text)
                ' No manual backup recorded yet gives an empty label.
                Assert.Equal("", Field(Frm, "LblManBackup").Text)
            End Using
        Finally
            Con.Execute_Params("Update Info_Backup set Bak_Name_Full = @P0, Bak_Name_Diff = @P1, Bak_DateTime = @P2, Bak_Manual = @P3", Before("Bak_Name_Full"), Before("Bak_Name_Diff"), Before("Bak_DateTime"), Before("Bak_Manual"))
        End Try
    End Sub

    <Fact>
    Public Sub Distributor_Offer_Price_Is_Listed_For_The_Period_And_Saved()
        ' The counter is saved here and restored in Finally, so what the save changes is put back.
        Dim Ref As Long = Val(Con.GetValue("Select Ref_Number from Ref_Number where Ref_Type = 'Dist Offer Item'") & "")
        Dim Frm As FrmDistItem = Nothing
        Dim Texts As New List(Of String)
        Try
            Con.Execute("Insert into Mast_Item (Item_Code, Item_Id, Item_Name, Item_Selling, Item_Mrp, Item_Status) values (98805, '98805', 'Test offer 98805', 20, 25, 1)")
            Using Typist As Timer = Answering(Texts)
                ' Without its starting day (Settings -> Config -> Sales) the screen says so and closes.
                Back_Office.Main_Form().Call_Menu(1105)
                Assert.Contains("Offer Starting Day of the month is EMPTY", Texts(0))
                ' Screen 15, key 39 holds the starting day. Get_Config_data reloads it so the
                ' screen sees '1'.
                Con.Execute("Update Mast_Config set Cfg_Value = '1' where Cfg_Screen_Code = 15 and Cfg_KeyValue = 39")
                Get_Config_data()
                Frm = CType(Back_Office.Open_Menu(1105), FrmDistItem)
                ' Added with no item picked, the screen asks for one.
                CType(Field(Frm, "But_Load"), Button).PerformClick()
                ' Texts(1), because Texts(0) is the starting-day message from the first try.
                Assert.Contains("Incorrect Item", Texts(1))
                CType(Field(Frm, "Txt_ItemName"), Control).Focus()
                Back_Office.Type_Key(Field(Frm, "Txt_ItemName"), "Test offer 98805")
                Pick(Field(Frm, "Lov_Item"), "Test offer 98805")
                Field(Frm, "Txt_Selling").Text = "18" : Field(Frm, "Txt_Qty").Text = "5"
                ' Load adds the typed line to the list. FuncKey_1 then saves it.
                CType(Field(Frm, "But_Load"), Button).PerformClick()
                Frm.FuncKey_1.PerformClick()
            End Using
            Assert.True(Texts.Last.Contains("Data Updated Successfully"), String.Join("|", Texts))
            ' The typed selling price (18) and quantity (5) are kept with the item's own MRP (25),
            ' which was not typed.
            Assert.Equal("18.000|25.000|5.000", Con.GetValue("Select cast(Dist_Off_Selling as varchar) + '|' + cast(Dist_Off_Mrp as varchar) + '|' + cast(Dist_Off_Qty as varchar) from Mast_Dist_Item_Offer where Dist_Off_Item_Code = 98805") & "")
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            Con.Execute("Delete from Mast_Dist_Item_Offer where Dist_Off_Item_Code = 98805")
            Con.Execute("Delete from Mast_Item where Item_Code = 98805")
            ' The counter and the starting day are put back, and the config is reloaded so later
            ' screens see the empty day again.
            Con.Execute_Params("Update Ref_Number set Ref_Number = @P0 where Ref_Type = 'Dist Offer Item'", Ref)
            Con.Execute("Update Mast_Config set Cfg_Value = '' where Cfg_Screen_Code = 15 and Cfg_KeyValue = 39")
            Get_Config_data()
        End Try
    End Sub

    <Fact>
    Public Sub Salesman_Commission_Of_An_Item_Picked_In_The_Grid_Is_Saved_And_Edited()
        Dim Frm As FrmDistItem = Nothing
        Dim Texts As New List(Of String)
        ' Type, value and status of the test item's commission, joined with bars.
        Dim Commission = Function() Con.GetValue("Select cast(Scom_Type as varchar) + '|' + cast(Scom_Value as varchar) + '|' + cast(Scom_Status as varchar) from Mast_Item_vs_SalesCom where Scom_Code = 98807") & ""
        Try
            Con.Execute("Insert into Mast_Item (Item_Code, Item_Id, Item_Name, Item_Selling, Item_Mrp, Item_Status) values (98807, '98807', 'Test commission 98807', 20, 25, 1)")
            Using Typist As Timer = Answering(Texts)
                Frm = CType(Back_Office.Open_Menu(1073), FrmDistItem)
                ' Saved with no product, the screen asks for one.
                Frm.FuncKey_2.PerformClick()
                ' Texts.Single: the save with no products raised exactly this one message and
                ' nothing else.
                Assert.Equal("Please add the Products", Texts.Single)
                ' 5 per cent; Enter on the product cell opens the item list, the item picked lands on that row.
                Field(Frm, "TxtCmbValues").Text = "5"
                Dim Grid As DataGridView = Field(Frm, "Dgv_Item")
                Grid.CurrentCell = Grid.Item(CStr(Field(Frm, "FlexSman_Tag_No")), 0)
                ' The key on the product cell opens the item list, and Pick chooses the item from
                ' it.
                Back_Office.Type_Key(Grid, Nothing)
                Pick(Field(Frm, "Lov_Item"), "Test commission 98807")
                ' The picked item lands on row 0 with the 5 typed above already in its value cell.
                Assert.Equal("Test commission 98807|5", Grid.Item(CStr(Field(Frm, "FlexSman_Tag_No")), 0).Value & "|" & Grid.Item(CStr(Field(Frm, "FlexSman_Comm_Values")), 0).Value)
                Frm.FuncKey_2.PerformClick()
                Assert.Equal("0|5.000|1", Commission())
                ' Found again through Edit and its list, the value changed to 7 and saved in its place.
                Frm.FuncKey_1.PerformClick()
                ' The commission list is searched by the Scom_No the first save gave.
                Pick(Field(Frm, "Lov_Commission"), Con.GetValue("Select Scom_No from Mast_Item_vs_SalesCom where Scom_Code = 98807") & "")
                Assert.Equal("Test commission 98807", Grid.Item(CStr(Field(Frm, "FlexSman_Tag_No")), 0).Value & "")
                Grid.Item(CStr(Field(Frm, "FlexSman_Comm_Values")), 0).Value = "7"
                Frm.FuncKey_2.PerformClick()
            End Using
            ' The same row, found by Scom_Code, now holds 7, so Edit changed the row in place
            ' instead of adding one.
            Assert.Equal("0|7.000|1", Commission())
            ' Three messages: the no-product one and one for each save.
            Assert.True(Texts.Count = 3 And Texts.Last.Contains("Updated Successfully"), String.Join("|", Texts))
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            Con.Execute("Delete from Mast_Item_vs_SalesCom where Scom_Code = 98807")
            Con.Execute("Delete from Mast_Item where Item_Code = 98807")
        End Try
    End Sub

    <Fact>
    Public Sub Salesman_Commission_Filter_Lists_Each_Matching_Item_On_A_Row_Of_Its_Own()
        Dim Frm As FrmDistItem = Nothing
        Try
            ' Master codes 1 for maker, brand, categories and floor, since the filter's list joins
            ' them and an item missing any of them would not be listed.
            Con.Execute("Insert into Mast_Item (Item_Code, Item_Id, Item_Name, Item_Status, Item_Mfr, Item_Brand, Item_Cat_Major, Item_Cat_Minor, Item_Cat_Inter, Item_Floor) values (98808, '98808', 'Test commission 98808', 1, 1, 1, 1, 1, 1, 1)")
            Frm = CType(Back_Office.Open_Menu(1073), FrmDistItem)
            ' The filter button opens the filters; pressed again it lists the items they match, the last one too.
            Field(Frm, "CmdFilter").PerformClick()
            ' The first press opens the filters and the second lists the matches.
            Field(Frm, "CmdFilter").PerformClick()
            Dim Grid As DataGridView = Field(Frm, "Dgv_Item")
            ' The grid's new row is left out, so only a listed item can match.
            Assert.Contains(Grid.Rows.Cast(Of DataGridViewRow), Function(R) Not R.IsNewRow And R.Cells(CStr(Field(Frm, "FlexSman_Item_code"))).Value & "" = "98808")
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            Con.Execute("Delete from Mast_Item where Item_Code = 98808")
        End Try
    End Sub

    <Fact>
    Public Sub Salesman_Commission_Filter_That_Matches_No_Item_Keeps_None_Of_The_Last_List()
        Dim Frm As FrmDistItem = Nothing
        Try
            Con.Execute("Insert into Mast_Item (Item_Code, Item_Id, Item_Name, Item_Status, Item_Mfr, Item_Brand, Item_Cat_Major, Item_Cat_Minor, Item_Cat_Inter, Item_Floor) values (98809, '98809', 'Test commission 98809', 1, 1, 1, 1, 1, 1, 1)")
            Con.Execute("Insert into Mast_Mfr (Mfr_Code, Mfr_Id, Mfr_Name, Mfr_Status) values (98809, '98809', 'Test mfr 98809', 1)")
            Frm = CType(Back_Office.Open_Menu(1073), FrmDistItem)
            Dim Grid As DataGridView = Field(Frm, "Dgv_Item")
            Field(Frm, "CmdFilter").PerformClick()
            Field(Frm, "CmdFilter").PerformClick()
            ' The first listing has rows, so the later empty grid shows it was cleared.
            Assert.Contains(Grid.Rows.Cast(Of DataGridViewRow), Function(R) Not R.IsNewRow)
            ' A manufacturer with no items picked in the filters (Enter adds it): pressed again, the filter lists nothing.
            Field(Frm, "CmdFilter").PerformClick()
            Dim Mfr As ComboBox = CType(CType(Field(Frm, "MapFilt_MFR"), Control).Controls.Find("Cmb_Filter", True).Single, ComboBox)
            ' The new manufacturer has no items, so any filter on it matches none.
            Mfr.SelectedIndex = Mfr.FindStringExact("Test mfr 98809")
            ' The window gets the focus before the combo, so the keys pressed next reach the
            ' combo.
            Back_Office.Focus_Window(Frm)
            Mfr.Focus()
            ' End and then Enter add the selected manufacturer to the filter.
            Back_Office.Press_Keys(Frm, "", Keys.End)
            Back_Office.Press_Keys(Frm, "")
            Field(Frm, "CmdFilter").PerformClick()
            ' After the third press, no row of the earlier list is left; only the new row remains.
            Assert.DoesNotContain(Grid.Rows.Cast(Of DataGridViewRow), Function(R) Not R.IsNewRow)
        Finally
            If Frm IsNot Nothing Then Frm.Dispose()
            ' The manufacturer is deleted before the item; the item does not refer to it.
            Con.Execute("Delete from Mast_Mfr where Mfr_Code = 98809")
            Con.Execute("Delete from Mast_Item where Item_Code = 98809")
        End Try
    End Sub
End Class
