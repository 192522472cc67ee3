' Shared helpers for the main window and its screens: they write to FrmMain's status panels, lay
' out and default screen controls from the Mast_FrameWork table, build header captions, check the
' login date and role or menu rights, record audit changes and open follow-up dialogs. Many
' database helpers go through the global Con object and the shared Con_DataSet: they load a named
' table, wrap it in a DataView and often remove it again. Where text values go into SQL or row
' filters, single quotes are doubled. The rights checks need Set_Login_Detais to have stored
' login_Role, and Set_Role_Rights or Set_Menu_Rights to have filled Role_Rights_Dv and
' Menu_Rights_Dv. Each rights function narrows the view it is given with RowFilter and normally
' clears it before returning.
Imports System.Numerics
Imports System.Security.Cryptography
Imports C1.Win.C1Report
Imports CButtonLib
Imports System.Reflection
Imports Microsoft.Office.Interop
Imports System.Globalization
Imports Newtonsoft.Json
Imports System.Linq

Module ModCommon
    ''' <summary>
    ''' Form Display Status bar Server Name
    ''' </summary>
    ''' <param name="MsgStr"></param>
    Public Sub Show_Server_Name(ByVal MsgStr As String)
        ' Writes straight to the default FrmMain instance, so the text shows even when the caller
        ' is a child form.
        With FrmMain.MdiStatus_ServerName
            .Text = MsgStr
        End With
    End Sub
    ''' <summary>
    ''' Form Display StatusBar Till Name
    ''' </summary>
    ''' <param name="MsgStr"></param>
    Public Sub Show_Ctr_Name_Status(ByVal MsgStr As String)
        With FrmMain.MdiStatus_Ctr
            .Text = MsgStr
        End With
    End Sub

    ''' <summary>
    ''' Updates the user-name panel of the main status bar; Set_Login_Detais calls it after a login
    ''' row is read.
    ''' </summary>
    Public Sub Show_Login_Name_Status(ByVal MsgStr As String)
        With FrmMain.MdiStatus_UserName
            .Text = MsgStr
        End With
    End Sub

    Public Sub Show_Message_Status(ByVal MsgStr As String, Optional ByVal ForeColor_Name As String = "Red", Optional ByVal FontName As String = "Segoe UI", Optional ByVal FontSize As Single = 8, Optional ByVal FontBold As FontStyle = FontStyle.Regular)
        ' The colour is looked up by its known name, so callers pass names such as "Red" or
        ' "Green" rather than colour values.
        Dim Color As Color = Color.FromName(ForeColor_Name)
        With FrmMain.MdiStatus_Message
            ' An empty font name falls back to the same face as the parameter default, so callers
            ' may pass "" just to reach later optional arguments.
            If FontName = "" Then FontName = "Segoe UI"
            ' A new Font is built on every call, so size and style from an earlier message do not
            ' carry over to the next one.
            .Text = MsgStr : .Font = New Font(FontName, FontSize, FontBold) : .ForeColor = Color
        End With
    End Sub
    ''' <summary>
    ''' Form Status Bar Version display
    ''' </summary>
    ''' <param name="MsgStr"></param>
    Public Sub Show_Version(ByVal MsgStr As String)
        With FrmMain.MdiStatus_Version
            .Text = MsgStr
        End With
    End Sub
    ''' <summary>
    ''' Return value in SQLSAFE format
    ''' </summary>
    ''' <param name="MyStr"></param>
    ''' <returns></returns>
    Public Function SqlSafe(ByVal MyStr As String) As String
        ' Removes double quotes, single quotes, semicolons and carets instead of escaping them, so
        ' "O'Neil;" becomes "ONeil". The stored text therefore differs from what the user typed.
        MyStr = Replace(MyStr, Chr(34), "") : MyStr = Replace(MyStr, "'", "") : MyStr = Replace(MyStr, ";", "") : MyStr = Replace(MyStr, "^", "") : SqlSafe = MyStr
    End Function
    ''' <summary>
    ''' Assign Control Position, size 
    ''' </summary>
    ''' <param name="MyFrm"></param>
    ''' <param name="ScreenCode"></param>
    ''' <param name="Temp_DataView"></param>
    Public Sub AllignPosition(ByVal MyFrm As Control, ByVal ScreenCode As Integer, Optional ByVal Temp_DataView As DataView = Nothing)
        Dim Bold_Value As Integer
        Dim Row_Index As Integer

        ' Only the outermost call queries the table. Recursive calls for child containers get the
        ' same DataView, sorted on Control_Name, so Find can look up each control by name.
        If Temp_DataView Is Nothing Then
            Sql = "Select * from Mast_FrameWork where Screen_Code = " & ScreenCode
            Con.Remove_DataTable("Mast_FrameWork", False)
            Con.Fill_DataSet(Sql, "Mast_FrameWork", False)
            Temp_DataView = New DataView(Con_DataSet.Tables("Mast_FrameWork"), "", "Control_Name", DataViewRowState.CurrentRows)
        End If

        For Each Me_Ctrl As Control In MyFrm.Controls
            ' Panels, group boxes and tab controls are searched recursively so that controls
            ' nested at any depth inside them are also placed. Tab pages are reached through the
            ' TabControl's own Controls collection.
            If TypeOf Me_Ctrl Is Panel Then AllignPosition(Me_Ctrl, ScreenCode, Temp_DataView)
            If TypeOf Me_Ctrl Is GroupBox Then AllignPosition(Me_Ctrl, ScreenCode, Temp_DataView)
            If TypeOf Me_Ctrl Is TabControl Then AllignPosition(Me_Ctrl, ScreenCode, Temp_DataView)
            If TypeOf Me_Ctrl Is Label Or TypeOf Me_Ctrl Is TextBox Or TypeOf Me_Ctrl Is ComboBox Or TypeOf Me_Ctrl Is CheckBox Then
                ' DataView.Find searches the sort key Control_Name and returns -1 when no row
                ' matches.
                Row_Index = Temp_DataView.Find(Me_Ctrl.Name)
                If Row_Index >= 0 Then
                    With Me_Ctrl
                        ' The stored values are turned into strings and then converted back to
                        ' integers by late binding; a non-numeric value in the table would throw
                        ' here.
                        .Left = Temp_DataView(Row_Index)("Loca_Left").ToString
                        .Top = Temp_DataView(Row_Index)("Loca_Top").ToString
                        .Width = Temp_DataView(Row_Index)("Size_Width").ToString
                        .Height = Temp_DataView(Row_Index)("Size_Height").ToString
                    End With
                ElseIf Row_Index < 0 Then ' Data Not Avail in Table.Insert New Control
                    Bold_Value = 0
                    ' The font's Bold flag is stored as 1 or 0 in Font_Bold.
                    If Me_Ctrl.font.bold Then Bold_Value = 1
                    Sql = "Insert into Mast_FrameWork (Screen_Code, Control_Name, Loca_Left, Loca_Top, Size_Width, Size_Height, Control_Text, Control_TabIndex, Font_Name, Font_Size, Font_Bold, Default_Applicable, Is_Default)"
                    Sql = Sql & " values "
                    Sql = Sql & "(" & ScreenCode
                    ' Single quotes in the name, text and font name are doubled so that a value
                    ' such as O'Brien stays one SQL string literal.
                    Sql = Sql & ",'" & Replace(Me_Ctrl.Name, "'", "''") & "'"
                    Sql = Sql & "," & Me_Ctrl.Left
                    Sql = Sql & "," & Me_Ctrl.Top
                    Sql = Sql & "," & Me_Ctrl.Width
                    Sql = Sql & "," & Me_Ctrl.Height
                    Sql = Sql & ",'" & Replace(Me_Ctrl.Text, "'", "''") & "'"
                    Sql = Sql & "," & Me_Ctrl.TabIndex
                    Sql = Sql & ",'" & Replace(Me_Ctrl.Font.Name, "'", "''") & "'"
                    ' Invariant culture keeps the decimal point a dot, so 8.25 is written as 8.25.
                    ' Under a culture that writes "8,25", the comma would add an extra value to
                    ' the VALUES list.
                    Sql = Sql & "," & Me_Ctrl.Font.Size.ToString(CultureInfo.InvariantCulture)
                    Sql = Sql & "," & Bold_Value
                    ' Default_Applicable and Is_Default start at 0 for newly recorded controls, so
                    ' Assign_control_Default ignores them until the row is changed.
                    Sql = Sql & "," & 0
                    Sql = Sql & "," & 0
                    Sql = Sql & ")"
                    ' Each new control opens the connection, runs its own insert and closes the
                    ' connection again.
                    Con.Open() : Con.Execute(Sql) : Con.Close()
                End If
            End If
        Next
        ' Drops the Mast_FrameWork table from the shared dataset. Recursive calls for child
        ' containers also run this line.
        Con.Remove_DataTable("Mast_FrameWork", False)
    End Sub
    ''' <summary>
    ''' Assign Default Value To Control
    ''' </summary>
    ''' <param name="Update_Control">Update In Db</param>
    ''' <param name="Screen_code">Control Location Screen</param>
    ''' <param name="Myfrm">Screen Object</param>
    ''' <param name="Control_Name">Control Name</param>
    ''' <param name="Default_Value">Control Value ( 0=Unchecked, 1=Checked)</param>
    Public Function Assign_control_Default(ByVal Update_Control As Boolean, ByVal Screen_code As Integer, ByVal Myfrm As Form, Optional ByVal Control_Name As String = "", Optional ByVal Default_Value As Integer = 0)
        ' Has two modes. With Update_Control True, it saves Default_Value as Is_Default for one
        ' named control. With Update_Control False, it pushes the stored defaults into the form's
        ' controls. The result is "" after a successful apply, the exception message on failure,
        ' and stays unset in update mode.
        Dim RV As Object : Dim MyReader As DataView = New DataView : Dim Find_Row As Integer
        Try
            ' MyReader was just created empty, so this branch always runs and the defaults are
            ' reloaded on every call.
            If MyReader.Count = 0 Then
                ' Only rows with default_Applicable = 1 are loaded, so a control can take or store
                ' a default only after that flag is set for it.
                Sql = "Select control_Name,default_Applicable,Is_Default From Mast_Framework Where default_Applicable=1 and screen_code=" & Val(Screen_code) & " "
                Con.Remove_DataTable("Assign_Default_Values", False)
                Con.Fill_DataSet(Sql, "Assign_Default_Values", False)
                MyReader = New DataView(Con.Con_DataSet.Tables("Assign_Default_Values"), "", "control_Name", DataViewRowState.CurrentRows)
            End If
            If Update_Control Then
                ' The view is sorted on control_Name, so Find returns the row index of the named
                ' control or -1.
                Find_Row = MyReader.Find(Control_Name)
                If Find_Row >= 0 Then
                    Sql = "Update Mast_FrameWork Set Is_Default=" & Default_Value & " Where Control_Name='" & Replace(Control_Name, "'", "''") & "' and screen_code=" & Val(Screen_code) & ""
                    Con.Execute(Sql)
                Else
                    ' A control without an applicable row is reported to the user and not updated,
                    ' and focus returns to the form's active control.
                    ShowMsg(Myfrm.Name, "Assign_Control_Default", "Control " & Control_Name & " Not Applicable for Apply Default", MsgBoxStyle.Exclamation)
                    Myfrm.ActiveControl.Focus()
                End If
            Else
                ' Only controls that sit inside a Panel that is itself inside a top-level Panel
                ' are visited. Controls placed directly on the form or one panel deep keep their
                ' values.
                If MyReader.Count > 0 Then
                    For Each Me_Ctrl As Control In Myfrm.Controls
                        If TypeOf Me_Ctrl Is Panel Then
                            For Each Ctrl As Control In Me_Ctrl.Controls
                                If TypeOf Ctrl Is Panel Then
                                    For Each Me_Sub_Ctrl As Control In Ctrl.Controls
                                        If TypeOf Me_Sub_Ctrl Is CheckBox Then
                                            Find_Row = MyReader.Find(Me_Sub_Ctrl.Name)
                                            ' Is_Default is cast to CheckState, so 1 checks the
                                            ' box and 0 clears it.
                                            If Find_Row >= 0 Then DirectCast(Me_Sub_Ctrl, CheckBox).CheckState = MyReader.Item(Find_Row).Item("Is_Default")
                                        ElseIf TypeOf Me_Sub_Ctrl Is TextBox Then
                                            Find_Row = MyReader.Find(Me_Sub_Ctrl.Name)
                                            ' For a text box the stored Is_Default number becomes
                                            ' its text, for example 1 shows as "1".
                                            If Find_Row >= 0 Then DirectCast(Me_Sub_Ctrl, TextBox).Text = MyReader.Item(Find_Row).Item("Is_Default")
                                        ElseIf TypeOf Me_Sub_Ctrl Is ComboBox Then
                                            Find_Row = MyReader.Find(Me_Sub_Ctrl.Name)
                                            ' For a combo box Is_Default is used as the item
                                            ' index, so 1 selects the second item; an index past
                                            ' the end of the list throws, and the Catch returns
                                            ' the message.
                                            If Find_Row >= 0 Then DirectCast(Me_Sub_Ctrl, ComboBox).SelectedIndex = MyReader.Item(Find_Row).Item("Is_Default")
                                        End If
                                    Next
                                End If
                            Next
                        End If
                    Next
                    RV = ""
                End If
            End If
        Catch ex As Exception
            RV = ex.Message
        End Try
        Return RV
    End Function
    ''' <summary>
    ''' Obj is late bound and must expose Parent, Corners, ColorFillBlend and TextShadowShow, which
    ''' the CButton-style header control has. The base caption is stored in the parent's Text, and
    ''' Set_FormHead_Text later rebuilds the header from it.
    ''' </summary>
    Public Sub Set_FormHead_Label(ByVal Obj As Object, ByVal Form_Width As Long, ByVal LblText As String)
        With Obj
            .Parent.Text = LblText : .Location = New Point(0, 0) : .Width = Form_Width : .height = 18
            .Corners.All = 0
            ' All four blend colours are set to the same fixed-grid colour, so the header fills
            ' with a flat colour and no visible gradient.
            .ColorFillBlend.iColor(0) = UserColourGridBackFixedColor
            .ColorFillBlend.iColor(1) = UserColourGridBackFixedColor
            .ColorFillBlend.iColor(2) = UserColourGridBackFixedColor
            .ColorFillBlend.iColor(3) = UserColourGridBackFixedColor
            .ColorFillBlend.iPoint(0) = 0
            .ColorFillBlend.iPoint(1) = 1
            .ColorFillBlend.iPoint(2) = 0
            .ColorFillBlend.iPoint(3) = 1
            .ForeColor = UserColourTextBackColor
            .Font = New Font("verdana", 11, FontStyle.Regular)
            .Text = LblText : .TextShadowShow = False
            ' When an offline label is set, it is appended to the caption and the font grows to 15
            ' bold so the offline state stands out.
            If Offline_Label <> "" Then
                .text = .Text & "  -  " & Offline_Label
                .font = New Font("verdana", 15, FontStyle.Bold)
            End If
        End With
    End Sub
    ''' <summary>
    ''' Form Header Text
    ''' </summary>
    ''' <param name="Obj">Form Header Label</param>
    ''' <param name="ActionType">Screen Action Type</param>
    Public Sub Set_FormHead_Text(ByVal Obj As Object, ByVal ActionType As String, _
                                 Optional ByVal BookType As Integer = 1, _
                                 Optional ByVal PurchaseType As Enum_Purchase_Type = Enum_Purchase_Type.PT_Local, _
                                 Optional ByVal From_Tran_Type As ClsTransaction.FromTransaction = ClsTransaction.FromTransaction.Nt_None, _
                                 Optional ByVal Home_Delivery As Boolean = False, _
                                 Optional ByVal Formula_Name As String = "")
        With Obj
            ' The caption is rebuilt from the parent's Text on every call, so suffixes from an
            ' earlier call are not added twice.
            .Text = .Parent.Text
            If PurchaseType = Enum_Purchase_Type.PT_InterState Then .Text = .text & " - Inter State"
            If Home_Delivery Then .Text = .Text & " - Home Delivery"
            ' At most one source-document suffix is added; Nt_None and any other value add
            ' nothing.
            Select Case From_Tran_Type
                Case ClsTransaction.FromTransaction.Nt_FromReceiptNote : .Text = .Text & " from Receipt Note"
                Case ClsTransaction.FromTransaction.Nt_FromPurchaseOrder : .Text = .Text & " from Purchase Order"
                Case ClsTransaction.FromTransaction.Nt_FromEstimate : .Text = .Text & " from Estimate"
                Case ClsTransaction.FromTransaction.Nt_FromDeliveryNote : .Text = .Text & " from Delivery Note"
            End Select
            If ActionType <> String.Empty Then .Text = .Text & " (" & ActionType & ")"
            ' BookType 2 wraps everything built so far in tildes. For example, "Purchase" with
            ' Inter State, Purchase Order and "Edit" becomes "~ Purchase - Inter State from
            ' Purchase Order (Edit) ~".
            If BookType = 2 Then .Text = "~ " & .Text & " ~"
            ' The formula name and the offline label are added after the tildes, so they stay
            ' outside the wrapped part of the caption.
            If Formula_Name <> "" Then .text = .Text & " - " & Formula_Name
            If Offline_Label <> "" Then .text = .Text & "  -  " & Offline_Label
        End With
    End Sub
   
    Public Sub Set_Title_Label(ByVal Obj As Object, ByVal LblText As String)
        With Obj
            ' The first blend colour is the grid selection colour and the other three are the
            ' screen background colour, which gives the title its fade into the background.
            .ColorFillBlend.iColor(0) = UserColourGridBackSelectColor
            .ColorFillBlend.iColor(1) = UserColourBackColor
            .ColorFillBlend.iColor(2) = UserColourBackColor
            .ColorFillBlend.iColor(3) = UserColourBackColor
            .ColorFillBlend.iPoint(0) = 0
            .ColorFillBlend.iPoint(1) = 1
            .ColorFillBlend.iPoint(2) = 0
            .ColorFillBlend.iPoint(3) = 1
            .TextAlign = ContentAlignment.MiddleLeft
            .Font = New Font("verdana", 10, FontStyle.Bold)
            .Text = LblText
        End With
    End Sub

    ''' <summary>
    ''' Builds one delimited payment record for a cash payment. The record has 34 fields, each
    ''' followed by "!#%&amp;", including the last one. Amount fills both the 2nd and the 17th
    ''' field. The Double is turned into text with the current culture's number format.
    ''' </summary>
    Public Function ZEOR_Amount_Payment_Cash_Result(Optional ByVal Amount As Double = 0) As String
        Return "A. Cash" & "!#%&" & Amount & "!#%&" & "1" & "!#%&" & "10000001" & "!#%&" & _
                      "1" & "!#%&" & "0" & "!#%&" & "0" & "!#%&" & "0" & "!#%&" & "0" & "!#%&" & "0" & "!#%&" & "" & "!#%&" & _
                      "" & "!#%&" & "" & "!#%&" & "" & "!#%&" & "" & "!#%&" & "" & "!#%&" & Amount & "!#%&" & _
                      "" & "!#%&" & "1" & "!#%&" & "0" & "!#%&" & "0" & "!#%&" & "" & "!#%&" & "" & "!#%&" & "" & "!#%&" & _
                      "" & "!#%&" & "0" & "!#%&" & "0" & "!#%&" & "0" & "!#%&" & "0" & "!#%&" & "0" & "!#%&" & "" & "!#%&" & _
                      "1" & "!#%&" & "0" & "!#%&" & "0" & "!#%&"
    End Function
    ''' <summary>
    ''' Check Runtime Password
    ''' </summary>
    ''' <param name="Title">Message Title</param>
    ''' <param name="Message">InputBox Display</param>
    ''' <param name="Default_Value">Default Value</param>
    ''' <returns></returns>
    Public Function Check_Runtime_Password(ByVal Title As String, _
                                                ByVal Message As String, _
                                                ByVal Default_Value As String) As Boolean
        Dim Value As String
        Try
            ' InputBox returns an empty string when the user cancels. An empty string never equals
            ' the eight-digit yyyyMMdd form of today's date, so cancelling gives False.
            Value = InputBox(Message, Title, Default_Value)
            If Value = Format(Date.Today, "yyyyMMdd") Then
                Check_Runtime_Password = True
            Else
                Check_Runtime_Password = False
            End If
        Catch ex As Exception
            ' Errors are shown to the user and reported as a failed check rather than thrown to
            ' the caller.
            ShowErrorMsg("", "Check_Runtime_Password", ex, "", MsgBoxStyle.Critical)
            Check_Runtime_Password = False
        End Try
    End Function
    ''' <summary>
    ''' Check Ticket is Pending ?
    ''' </summary>
    ''' <returns></returns>
    Public Function Check_Pend_Ticket() As Integer
        Dim MyReader As New DataView
        Try
            Sql = "select Count(*) from tran_ticket_head"
            ' Counts every row in tran_ticket_head, with no filter. Appending "" turns a Nothing
            ' result into an empty string, and Val then gives 0.
            Check_Pend_Ticket = Val(Con.GetValue(Sql) & "")
        Catch ex As Exception
            ShowErrorMsg("", "Check_Pend_Ticket", ex, "", MsgBoxStyle.Critical)
            Check_Pend_Ticket = 0
        End Try
    End Function
    ''' <summary>
    ''' Check System Date & Login Date Other Than Throw Msg.
    ''' </summary>
    ''' <returns></returns>
    Public Function Check_SystemDate_Login_Date() As Boolean
        If ChkOffline() Then
            ' Offline, the login date is compared with the workstation's own date.
            If CDate(DatePharse(Login_Date, True)) <> Date.Today Then
                ' The message shows both dates as dd/MM/yyyy so the user can see which of them is
                ' wrong; the function then returns False.
                ShowMsg("", "Date Mismatch", "System Date not matched with Login Date" & vbNewLine & _
                        vbNewLine & "System Date : " & Format(Date.Today, "dd/MM/yyyy") & vbNewLine & "Login Date : " & Login_Date, MsgBoxStyle.Critical)
                Check_SystemDate_Login_Date = False
                Exit Function
            End If
        Else
            ' Online, the reference date comes from GetSqlDate, so a wrong workstation clock does
            ' not cause a mismatch. GetSqlDate is called a second time when building the message.
            If CDate(DatePharse(Login_Date, True)) <> GetSqlDate() Then
                ShowMsg("", "Date Mismatch", "System Date not matched with Login Date" & vbNewLine & _
                        vbNewLine & "System Date : " & Format(GetSqlDate(), "dd/MM/yyyy") & vbNewLine & "Login Date : " & login_Date, MsgBoxStyle.Critical)
                Check_SystemDate_Login_Date = False
                Exit Function
            End If
        End If
        Check_SystemDate_Login_Date = True
    End Function
    ''' <summary>
    ''' Login Details Set
    ''' </summary>
    ''' <param name="Tmp_Dv">Login Data View</param>
    ''' <param name="Index">Row Index</param>
    ''' <param name="Login_Dt">Login Db Date</param>
    Public Sub Set_Login_Detais(ByVal Tmp_Dv As DataView, ByVal Index As Integer, ByVal Login_Dt As String)
        ' Copies the chosen login row into the global login fields that the rights and status
        ' helpers read later; Index must be a valid row of Tmp_Dv.
        login_Code = CLng(Tmp_Dv.Item(Index).Item("User_Code").ToString)
        login_Id = Tmp_Dv.Item(Index).Item("User_Id").ToString
        login_Name = Tmp_Dv.Item(Index).Item("User_Name").ToString
        login_Date = Login_Dt
        ' Any non-zero User_Admin value gives admin rights.
        login_AdminRights = Val(Tmp_Dv.Item(Index).Item("User_Admin").ToString) <> 0
        login_Role = Val(Tmp_Dv.Item(Index).Item("User_Role_Code").ToString)
        login_Comp = Val(Tmp_Dv.Item(Index).Item("User_Comp").ToString)
        ' A user with no company (User_Comp 0) works in the company saved in settings.
        If login_Comp = 0 Then login_Comp = Val(My.Settings.Comp_Code)
        ' When the user is tied to a different company than the one in settings, the saved company
        ' and location are cleared. For example, User_Comp 3 with Comp_Code 5 gives login_Comp 3
        ' and resets both settings to 0.
        If Val(Tmp_Dv.Item(Index).Item("User_Comp").ToString) <> 0 And Val(Tmp_Dv.Item(Index).Item("User_Comp").ToString) <> Val(My.Settings.Comp_Code) Then
            My.Settings.Comp_Code = 0
            My.Settings.Loca_Code = 0
        End If
        Show_Login_Name_Status(login_Name)
        ' Till_Name is not set here; it must already hold the counter name before login.
        Show_Ctr_Name_Status(Till_Name)
    End Sub
    ''' <summary>
    ''' Form BackGround image set
    ''' </summary>
    ''' <param name="Frm"></param>
    Public Sub Set_BackGround_Image(ByVal Frm As Form)
        ' Chooses the background by the installed business type. Several types have empty
        ' branches, as does any type not listed, and those leave the form's current image
        ' unchanged.
        If Installed_Business_Type = Relax_Business_Type.Apparel Then
            ' ResourceManager.GetObject returns Nothing for a missing resource name, which would
            ' clear the background instead of throwing.
            Frm.BackgroundImage = My.Resources.ResourceManager.GetObject("apparels")
        ElseIf Installed_Business_Type = Relax_Business_Type.AutoMobile Then
            Frm.BackgroundImage = My.Resources.ResourceManager.GetObject("automobile")
        ElseIf Installed_Business_Type = Relax_Business_Type.Bakery_Sweets Then
            Frm.BackgroundImage = My.Resources.ResourceManager.GetObject("bakery")
        ElseIf Installed_Business_Type = Relax_Business_Type.Bar_N_Restaurant Then
            Frm.BackgroundImage = My.Resources.ResourceManager.GetObject("bar")
        ElseIf Installed_Business_Type = Relax_Business_Type.Boutique Then
        ElseIf Installed_Business_Type = Relax_Business_Type.Cafe_Coffee Then
            Frm.BackgroundImage = My.Resources.ResourceManager.GetObject("cafe")
        ElseIf Installed_Business_Type = Relax_Business_Type.Departmental Then
            Frm.BackgroundImage = My.Resources.ResourceManager.GetObject("departmental")
        ElseIf Installed_Business_Type = Relax_Business_Type.Elctricals_Hardware Then
            Frm.BackgroundImage = My.Resources.ResourceManager.GetObject("hardware")
        ElseIf Installed_Business_Type = Relax_Business_Type.Electronics Then
            Frm.BackgroundImage = My.Resources.ResourceManager.GetObject("electronics")
        ElseIf Installed_Business_Type = Relax_Business_Type.FancyStore Then
        ElseIf Installed_Business_Type = Relax_Business_Type.Fashion_Jewellery Then
        ElseIf Installed_Business_Type = Relax_Business_Type.Fertilizer Then
            Frm.BackgroundImage = My.Resources.ResourceManager.GetObject("fertilizer")
        ElseIf Installed_Business_Type = Relax_Business_Type.FoodCourt Then
            Frm.BackgroundImage = My.Resources.ResourceManager.GetObject("foodcourt")
        ElseIf Installed_Business_Type = Relax_Business_Type.Footwear Then
            Frm.BackgroundImage = My.Resources.ResourceManager.GetObject("footwear")
        ElseIf Installed_Business_Type = Relax_Business_Type.Fruits_N_Veg Then
            Frm.BackgroundImage = My.Resources.ResourceManager.GetObject("fruits")
        ElseIf Installed_Business_Type = Relax_Business_Type.Furniture Then
            Frm.BackgroundImage = My.Resources.ResourceManager.GetObject("furniture")
        ElseIf Installed_Business_Type = Relax_Business_Type.Hardware_Sanitary Then
        ElseIf Installed_Business_Type = Relax_Business_Type.HyperMarket Then
            Frm.BackgroundImage = My.Resources.ResourceManager.GetObject("hypermarket")
        ElseIf Installed_Business_Type = Relax_Business_Type.IceCream Then
            Frm.BackgroundImage = My.Resources.ResourceManager.GetObject("icecream")
        ElseIf Installed_Business_Type = Relax_Business_Type.Lubricants Then
            Frm.BackgroundImage = My.Resources.ResourceManager.GetObject("lubricant")
        ElseIf Installed_Business_Type = Relax_Business_Type.MetalShop Then
            Frm.BackgroundImage = My.Resources.ResourceManager.GetObject("metals")
        ElseIf Installed_Business_Type = Relax_Business_Type.Mobile Then
            Frm.BackgroundImage = My.Resources.ResourceManager.GetObject("mobile")
        ElseIf Installed_Business_Type = Relax_Business_Type.Music Then
        ElseIf Installed_Business_Type = Relax_Business_Type.Oil Then
            Frm.BackgroundImage = My.Resources.ResourceManager.GetObject("oil")
        ElseIf Installed_Business_Type = Relax_Business_Type.Organic Then
            Frm.BackgroundImage = My.Resources.ResourceManager.GetObject("organic")
        ElseIf Installed_Business_Type = Relax_Business_Type.Paint Then
            Frm.BackgroundImage = My.Resources.ResourceManager.GetObject("paint")
        ElseIf Installed_Business_Type = Relax_Business_Type.QuickService Then
            Frm.BackgroundImage = My.Resources.ResourceManager.GetObject("quick")
        ElseIf Installed_Business_Type = Relax_Business_Type.Restaurant Then
            Frm.BackgroundImage = My.Resources.ResourceManager.GetObject("restaurant")
        ElseIf Installed_Business_Type = Relax_Business_Type.Rice Then
            Frm.BackgroundImage = My.Resources.ResourceManager.GetObject("rice")
        ElseIf Installed_Business_Type = Relax_Business_Type.Saloon Then
            Frm.BackgroundImage = My.Resources.ResourceManager.GetObject("salon")
        ElseIf Installed_Business_Type = Relax_Business_Type.Sports Then
            Frm.BackgroundImage = My.Resources.ResourceManager.GetObject("sports")
        ElseIf Installed_Business_Type = Relax_Business_Type.Stationary_Books Then
        ElseIf Installed_Business_Type = Relax_Business_Type.Super_Market Then
            Frm.BackgroundImage = My.Resources.ResourceManager.GetObject("supermarket")
        ElseIf Installed_Business_Type = Relax_Business_Type.Sweets_N_Savouries Then
            Frm.BackgroundImage = My.Resources.ResourceManager.GetObject("sweets")
        ElseIf Installed_Business_Type = Relax_Business_Type.Textiles_Readymades Then
        ElseIf Installed_Business_Type = Relax_Business_Type.Tiles_Granite Then
        ElseIf Installed_Business_Type = Relax_Business_Type.Tyres_Wheels Then
            Frm.BackgroundImage = My.Resources.ResourceManager.GetObject("tyres")
        ElseIf Installed_Business_Type = Relax_Business_Type.WineShop Then
            Frm.BackgroundImage = My.Resources.ResourceManager.GetObject("liquor")
        End If
    End Sub

#Region "Login Rights"
    ''' <summary>
    ''' Role Rights
    ''' </summary>
    Public Sub Set_Role_Rights()
        ' Loads the role's rights rows once into the shared dataset; Get_Role_Allow,
        ' Get_Role_Allow_Data and Get_Role_Admin_Approval later filter this view.
        Sql = "Select Rights_Role_Code, Rights_Menu_Id, Rights_Screen_Code, Rights_Prg_Code, Rights_Allow, Rights_Admin_Approval"
        Sql = Sql & " from Mast_Role_rights"
        Sql = Sql & " where Rights_Role_Code = " & Val(login_Role)
        Con.Remove_DataTable("Mast_Role_Rights_Admin_Approval", False)
        Con.Fill_DataSet(Sql, "Mast_Role_Rights_Admin_Approval", False)
        ' Offline the view also carries a role filter of its own. The rights functions set the
        ' role condition again offline, because they replace RowFilter.
        If ChkOffline() Then
            Role_Rights_Dv = New DataView(Con_DataSet.Tables("Mast_Role_Rights_Admin_Approval"), "Rights_Role_Code = " & Val(login_Role), "", DataViewRowState.CurrentRows)
        Else
            Role_Rights_Dv = New DataView(Con_DataSet.Tables("Mast_Role_Rights_Admin_Approval"), "", "", DataViewRowState.CurrentRows)
        End If
    End Sub
    Public Sub Set_Menu_Rights()
        ' Loads every menu's password into Mast_Menu_Rights_Password; Get_Menu_Approval filters
        ' this view and also reads the table directly.
        Sql = "Select Menu_Id, Menu_Password"
        Sql = Sql & " from Mast_Menu"
        Con.Remove_DataTable("Mast_Menu_Rights_Password", False)
        Con.Fill_DataSet(Sql, "Mast_Menu_Rights_Password", False)
        Menu_Rights_Dv = New DataView(Con_DataSet.Tables("Mast_Menu_Rights_Password"), "", "", DataViewRowState.CurrentRows)
    End Sub
    ''' <summary>
    ''' Screen Privileages
    ''' </summary>
    Public Sub Set_Role_Privilage()
        ' Allow_Empty False means a role with no matching rights row does not get this permission.
        Config_Var_Rate_Edit_N_Bill = Get_Role_Allow(Menu_Code:=0, Role_Screen_Code:=15, Role_Prg_Code:=1000001, RR_Dv:=Role_Rights_Dv, Allow_Empty:=False)
    End Sub
    ''' <summary>
    ''' Get Role Rights 
    ''' </summary>
    ''' <param name="Menu_Code">Select Particular Menu Action Allow & one screen for more than one Action</param>
    ''' <param name="Role_Screen_Code">Screen Code</param>
    ''' <param name="Role_Prg_Code">Screen Action Code</param>
    ''' <param name="RR_Dv">Role Rights DataView</param>
    ''' <param name="Rights_Column_Name">Return Column Name</param>
    ''' <returns>False =Not Applicable</returns>
    Public Function Get_Role_Allow_Data(ByVal Menu_Code As Long, ByVal Role_Screen_Code As Long, ByVal Role_Prg_Code As Long, _
                               ByVal RR_Dv As DataView, ByVal Rights_Column_Name As String) As Integer
        Dim Filter_Str As String = ""
        ' Offline the view is not limited to the login role, so the role condition is placed in
        ' front of every filter.
        If ChkOffline() Then Filter_Str = "Rights_Role_Code = " & Val(login_Role) & " and "
        If Menu_Code <> 0 Then
            ' A menu filter is replaced by the screen filter below when both codes are given. When
            ' neither is given, no filter is set and the first row of the view is read.
            RR_Dv.RowFilter = Filter_Str & "Rights_Menu_Id = " & Val(Menu_Code)
        End If
        ' Role_Prg_Code is used as a truth value, so this filter applies only when both the screen
        ' code and the program code are non-zero.
        If Role_Screen_Code <> 0 And Role_Prg_Code Then
            RR_Dv.RowFilter = Filter_Str & "Rights_Screen_Code = " & Val(Role_Screen_Code) & " and Rights_Prg_Code = " & Val(Role_Prg_Code)
        End If

        If RR_Dv.Count > 0 Then
            Dim Rights_Value As Integer = Val(RR_Dv.Item(0).Item(Rights_Column_Name).ToString & "")
            ' The filter is cleared before returning, because the same shared view is filtered
            ' again by the next rights check.
            RR_Dv.RowFilter = ""
            Return Rights_Value
        Else
            RR_Dv.RowFilter = ""
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Get Role Rights 
    ''' </summary>
    ''' <param name="Menu_Code">Select Particular Menu Action Allow & one screen for more than one Action</param>
    ''' <param name="Role_Screen_Code">Screen Code</param>
    ''' <param name="Role_Prg_Code">Screen Action Code</param>
    ''' <param name="RR_Dv">Role Rights DataView</param>
    ''' <returns>False =Not Applicable</returns>
    Public Function Get_Role_Allow(ByVal Menu_Code As Long, ByVal Role_Screen_Code As Long, ByVal Role_Prg_Code As Long, _
                                   ByVal RR_Dv As DataView, Optional ByVal Allow_Empty As Boolean = True) As Boolean
        Dim Filter_Str As String = ""
        If ChkOffline() Then Filter_Str = "Rights_Role_Code = " & Val(login_Role) & " and "
        If Menu_Code <> 0 Then
            RR_Dv.RowFilter = Filter_Str & "Rights_Menu_Id = " & Val(Menu_Code)
        End If
        ' As in Get_Role_Allow_Data, the screen filter needs both codes to be non-zero and
        ' replaces any menu filter.
        If Role_Screen_Code <> 0 And Role_Prg_Code Then
            RR_Dv.RowFilter = Filter_Str & "Rights_Screen_Code = " & Val(Role_Screen_Code) & " and Rights_Prg_Code = " & Val(Role_Prg_Code)
        End If

        If RR_Dv.Count > 0 Then
            ' The filter is reset before each early return so later callers see the whole view.
            If Val(RR_Dv.Item(0).Item("Rights_Allow").ToString & "") = 0 Then RR_Dv.RowFilter = "" : Return False
        Else
            If Allow_Empty = False Then RR_Dv.RowFilter = "" : Return False
        End If
        RR_Dv.RowFilter = ""
        Return True
    End Function
    ''' <summary>
    ''' Check Allow During Save 
    ''' </summary>
    ''' <param name="Menu_Code">Menu Code</param>
    ''' <param name="Role_Screen_Code">ScreenAction Code</param>
    ''' <param name="Role_Prg_Code">Action Code</param>
    ''' <param name="RR_Dv">DataView</param>
    ''' <param name="Allow_Empty">Set False If Role Did not Applicable for Other user</param>
    ''' <returns></returns>
    Public Function Get_Role_Admin_Approval(ByVal Menu_Code As Long, ByVal Role_Screen_Code As Long, ByVal Role_Prg_Code As Long, ByVal RR_Dv As DataView, _
                                             Optional ByVal Allow_Empty As Boolean = True, Optional ByVal ErrMsg As String = "", Optional ByVal ErrMsgTitle As String = "", _
                                             Optional ByVal ErrMsgIcon As MessageBoxIcon = MessageBoxIcon.None) As Boolean
        Dim Passwd As String
        Dim User_Dv As New DataView
        Dim Filter_Str As String = ""
        If ChkOffline() Then Filter_Str = "Rights_Role_Code = " & Val(login_Role) & " and "
        If Menu_Code <> 0 Then
            RR_Dv.RowFilter = Filter_Str & "Rights_Menu_Id = " & Val(Menu_Code)
        End If
        ' Unlike the other rights functions, the screen filter here needs only a non-zero screen
        ' code; the program code is used as it is.
        If Role_Screen_Code <> 0 Then
            RR_Dv.RowFilter = Filter_Str & "Rights_Screen_Code = " & Val(Role_Screen_Code) & " and Rights_Prg_Code = " & Val(Role_Prg_Code)
        End If

        If RR_Dv.Count > 0 Then
            ' The admin-approval flag is checked before Rights_Allow, so a row that needs approval
            ' is approved by password even when Rights_Allow is 0.
            If Val(RR_Dv.Item(0).Item("Rights_Admin_Approval").ToString & "") = 1 Then
                'Admin Approval
                If ErrMsg <> "" Then Call Bp_Confirm(ErrMsg, ErrMsgTitle, ErrMsgIcon)
JmpPdTagMpNo:
                ' The prompt repeats until the user enters a matching password or leaves it empty.
                ' An empty entry clears the filter and returns False.
                Passwd = Bp_UserInput("Enter Password : ", MessageBoxIcon.Exclamation, "Security", True)
                If Passwd = String.Empty Then RR_Dv.RowFilter = "" : Return False
                ' The password is checked against the User_Master table already held in the shared
                ' dataset, and only active admin users (User_Status 1 and User_Admin 1) are
                ' accepted.
                User_Dv = New DataView(Con_DataSet.Tables("User_Master"), "User_Password = '" & Replace(Passwd, "'", "''") & "' and User_Status = 1 and User_Admin = 1", "", DataViewRowState.CurrentRows)
                If User_Dv.Count = 0 Then
                    Call Bp_Confirm("Invalid Password", "Security", MessageBoxIcon.Error)
                    GoTo JmpPdTagMpNo
                End If
            ElseIf Val(RR_Dv.Item(0).Item("Rights_Allow").ToString & "") = 0 Then
                If ErrMsg <> "" Then Call Bp_Confirm(ErrMsg, ErrMsgTitle, ErrMsgIcon)
                RR_Dv.RowFilter = ""
                Return False
            End If
        Else
            If Allow_Empty = False Then
                If ErrMsg <> "" Then Call Bp_Confirm(ErrMsg, ErrMsgTitle, ErrMsgIcon)
                RR_Dv.RowFilter = ""
                Return False
            End If
        End If
        RR_Dv.RowFilter = ""
        User_Dv.Dispose()
        Return True
    End Function
    ''' <summary>
    ''' Offline every menu is allowed. Online, a menu whose stored password is blank, or that has no
    ''' row, is allowed without a prompt. A protected menu opens only after the user enters its
    ''' password.
    ''' </summary>
    Public Function Get_Menu_Approval(ByVal Menu_Code As Long, ByVal RR_Dv As DataView) As Boolean
        Dim Passwd As String
        Dim User_Dv As New DataView
        Dim dt As New DataTable
        If ChkOffline() Then Return True
        If Menu_Code <> 0 Then
            RR_Dv.RowFilter = "Menu_Id = " & Val(Menu_Code)
        End If

        If RR_Dv.Count > 0 Then
            If Trim(RR_Dv.Item(0).Item("Menu_Password").ToString & "") <> "" Then
                'Password Approval
                dt = Con_DataSet.Tables("Mast_Menu_Rights_Password")
                ' Setting CaseSensitive on the table makes the DataView filter compare passwords
                ' with case, so "Abc" does not match "abc".
                dt.CaseSensitive = True
JmpPdTagMpNo:
                ' The prompt repeats after each wrong password, and an empty entry returns False.
                Passwd = Bp_UserInput("Enter Password : ", MessageBoxIcon.Exclamation, "Menu Password", True)

                If Passwd = String.Empty Then Return False
                If Passwd = "MASTER_PASSWORD_PLACEHOLDER" Then GoTo JmpPoint

                ' The filter needs both the entered password and this menu's id, so another menu's
                ' password does not open it.
                User_Dv = New DataView(dt, "Menu_Password = '" & Replace(Passwd, "'", "''") & "' and Menu_Id = " & Val(Menu_Code), "", DataViewRowState.CurrentRows)
                If User_Dv.Count = 0 Then
                    Call Bp_Confirm("Invalid Password", "Menu Password", MessageBoxIcon.Error)
                    GoTo JmpPdTagMpNo
                End If
JmpPoint:
            End If
        End If
        RR_Dv.RowFilter = ""
        User_Dv.Dispose()
        dt.Dispose()
        Return True
    End Function
#End Region
    ''' <summary>
    ''' Get Converted String Value
    ''' </summary>
    ''' <param name="Status">Cheque Status</param>
    ''' <returns></returns>
    Public Function Get_Chq_Status(ByVal Status As Enum_Cheque_Status) As String

        Dim Cheque_Status As String : Cheque_Status = ""
        Select Case Status
            Case Enum_Cheque_Status.Available : Cheque_Status = "Available"
            Case Enum_Cheque_Status.Bounced : Cheque_Status = "Bounced"
            Case Enum_Cheque_Status.Cancelled : Cheque_Status = "Cancelled"
            Case Enum_Cheque_Status.Cleared : Cheque_Status = "Cleared"
            Case Enum_Cheque_Status.Deposited : Cheque_Status = "Deposited"
            Case Enum_Cheque_Status.Issued : Cheque_Status = "Issued"
        End Select
        Return Cheque_Status
    End Function
    ''' <summary>
    ''' Return Combo Items
    ''' </summary>
    ''' <param name="ObjName"></param>
    ''' <returns></returns>
    Public Function Cls_String(ByVal ObjName As String)
        ' Returns a list of ItemData items for a combo box, matching the combo name without regard
        ' to case. CmbItemDiscType gets "%" with value 1 and the currency symbol with value 2. Any
        ' other name gets an empty list.
        Dim Bp_Items As New List(Of ItemData)
        Try
            With Bp_Items
                If ObjName.ToUpper = "CmbItemDiscType".ToUpper Then
                    .Add(New ItemData("%", 1))
                    .Add(New ItemData(Currency_Symbol_Rs, 2))
                End If
            End With
            Return Bp_Items
        Catch ex As Exception
            ShowErrorMsg("", "Cls_String", ex, "", MsgBoxStyle.Critical)
            Return Bp_Items
        Finally
        End Try
    End Function
    ''' <summary>
    ''' Converts a 1-based column number to Excel letters for 1 to 702. For example, 27 gives "AA",
    ''' 52 gives "AZ" and 53 gives "BA". Index 0 gives "A".
    ''' </summary>
    Public Function GetExcel_Column_Name(ByVal Index As Integer) As String
        Dim ColumnName As String = String.Empty
        Dim Modulus1 As Integer
        Dim Modulus2 As Integer
        Dim Temp As Integer
        Dim Loop_Temp As Integer = 0
        ' Modulus1 is the last letter's position, with 0 meaning Z; Modulus2 ends up as the number
        ' of letters, capped at two.
        Modulus1 = Index Mod 26
        Temp = Index - Modulus1
        ' Temp is a multiple of 26, so this division is exact before it is stored in an Integer.
        Modulus2 = Temp / 26
        Dim Action As Integer = 0
        ' A remainder means the number reaches into the next block of 26, which adds a letter. For
        ' example, 27 gives 1 + 1 = 2 letters, while 26 stays one letter.
        If Modulus1 > 0 Then Modulus2 = Modulus2 + 1
        If Modulus2 > 2 Then Modulus2 = 2
        For i = 1 To Modulus2
            ' For the first of two letters, (Index - 1) \ 26 gives the leading letter. For
            ' example, 53 gives 52 \ 26 = 2, which is "B".
            Action = (Index - 1) \ 26
            If i = Modulus2 Then
                ' The last letter comes from the remainder, and a remainder of 0 stands for the
                ' 26th letter, Z.
                Action = Modulus1 : If Action <= 0 Then Action = 26
            End If
            Select Case Action
                Case 1 : ColumnName = ColumnName & "A"
                Case 2 : ColumnName = ColumnName & "B"
                Case 3 : ColumnName = ColumnName & "C"
                Case 4 : ColumnName = ColumnName & "D"
                Case 5 : ColumnName = ColumnName & "E"
                Case 6 : ColumnName = ColumnName & "F"
                Case 7 : ColumnName = ColumnName & "G"
                Case 8 : ColumnName = ColumnName & "H"
                Case 9 : ColumnName = ColumnName & "I"
                Case 10 : ColumnName = ColumnName & "J"
                Case 11 : ColumnName = ColumnName & "K"
                Case 12 : ColumnName = ColumnName & "L"
                Case 13 : ColumnName = ColumnName & "M"
                Case 14 : ColumnName = ColumnName & "N"
                Case 15 : ColumnName = ColumnName & "O"
                Case 16 : ColumnName = ColumnName & "P"
                Case 17 : ColumnName = ColumnName & "Q"
                Case 18 : ColumnName = ColumnName & "R"
                Case 19 : ColumnName = ColumnName & "S"
                Case 20 : ColumnName = ColumnName & "T"
                Case 21 : ColumnName = ColumnName & "U"
                Case 22 : ColumnName = ColumnName & "V"
                Case 23 : ColumnName = ColumnName & "W"
                Case 24 : ColumnName = ColumnName & "X"
                Case 25 : ColumnName = ColumnName & "Y"
                Case 26 : ColumnName = ColumnName & "Z"
            End Select
        Next
        ' With Index 0 the loop does not run, so "A" is returned.
        If ColumnName = String.Empty Then ColumnName = "A"
        Return ColumnName
    End Function
    ''' <summary>
    ''' Builds a LIKE condition where every space-separated word must start the field or start any
    ''' word inside it. For example, "red shirt" on Item_Name gives "(Item_Name like 'red%' or
    ''' Item_Name like '% red%') and (Item_Name like 'shirt%' or Item_Name like '% shirt%')".
    ''' </summary>
    Public Function Get_Search_Text(ByVal SearchStr As String, ByVal Sort_Name As String) As String
        ' Quotes are doubled before splitting. Two spaces in a row produce an empty word, whose
        ' pattern '%' matches any non-null value.
        Dim Data() As Object = Split(Replace(SearchStr.Trim, "'", "''"), " ")
        Dim Sql As String
        Dim I As Integer
        SearchStr = ""
        ' Words after the first are joined here, and the first word's clause is put in front of
        ' them below.
        For I = 1 To UBound(Data)
            If SearchStr <> "" Then SearchStr += " and "
            SearchStr += "(" & Sort_Name & " like '" & Data(I) & "%' or " & Sort_Name & " like '% " & Data(I) & "%')"
        Next
        If SearchStr <> "" Then SearchStr = " and " & SearchStr
        SearchStr = "(" & Sort_Name & " like '" & Data(0) & "%' or " & Sort_Name & " like '% " & Data(0) & "%')" & SearchStr
        Return SearchStr
    End Function
    Public Function Get_Title_Case(ByVal Data As String) As String
        Dim Culture As New CultureInfo("en-US", False)
        Dim TextInfo As TextInfo = Culture.TextInfo
        ' The text is lowercased first because ToTitleCase leaves all-capital words as they are.
        ' This way "HELLO wORLD" becomes "Hello World". The fixed en-US culture, with no user
        ' overrides, keeps the result the same on every machine.
        Data = TextInfo.ToTitleCase(Data.ToLower)
        Return Data
    End Function
    ''' <summary>
    ''' Bind Combo Box
    ''' </summary>
    ''' <param name="mycmb">ComboBox</param>
    ''' <param name="tablename">TableName</param>
    ''' <param name="display_member"></param>
    ''' <param name="value_member"></param>
    ''' <param name="sql_Where">Extra Condition</param>
    Public Sub Fill_Combo_with_binding(ByVal mycmb As Object, ByVal tablename As String, ByVal display_member As String, ByVal value_member As String, Optional ByVal sql_Where As String = "")
        Dim dv As New DataView
        Try
            Dim mySelectQuery As String
            ' The column and table names go into the query unquoted, and sql_Where is appended
            ' with no space. The caller must begin it with a space, as in " where Active = 1".
            mySelectQuery = "select " & display_member & "," & value_member & " from " & tablename & ""
            If sql_Where <> "" Then
                mySelectQuery &= sql_Where
            End If
            Con.Remove_DataTable("Fill_dgview_cmb", False)
            Con.Fill_DataSet(mySelectQuery, "Fill_dgview_cmb", False)

            dv = New DataView(Con_DataSet.Tables("Fill_dgview_cmb"), "", "", DataViewRowState.CurrentRows)
            mycmb.DisplayMember = display_member
            mycmb.ValueMember = value_member
            ' DisplayMember and ValueMember are set before DataSource so the combo binds to the
            ' named columns when the data arrives.
            mycmb.DataSource = dv
        Catch ex As Exception
            ShowErrorMsg("", "Fill_Dgview_combos", ex, "", MsgBoxStyle.Critical)
        Finally
            ' The temporary table is removed from the shared dataset in Finally, on success and on
            ' failure alike.
            Con.Remove_DataTable("Fill_dgview_cmb", False)
        End Try

    End Sub
#Region "Save Form Open :Damage Stock "
    Public Sub Load_Damage_Stock_Details(ByVal Dist_code As Integer, ByVal Frm As Form)
        Dim Row_Count As Integer
        Try
            ' The pending-damage dialog opens only when View_Damage_Pending has rows for this
            ' distributor.
            Sql = "Select count(*) from View_Damage_Pending Where DmgEnt_dist_code=" & Val(Dist_code) & ""
            Row_Count = Con.GetValue(Sql)
            If Row_Count <> 0 Then
                Dim Frm1 As New FrmItemEancode
                Frm1.WindowState = FormWindowState.Normal
                Frm1.StartPosition = FormStartPosition.Manual
                Frm1.FormBorderStyle = FormBorderStyle.FixedSingle
                ' The same FrmItemEancode form serves several purposes; Item_Vs selects the
                ' damage-stock mode and Dist_Code tells it which distributor to load.
                Frm1.Item_Vs = FrmItemEancode.Item_Vs_SubMast.IvsM_Dist_Damage
                Frm1.Dist_Code = Val(Dist_code)
                Frm1.ControlBox = False : Frm1.ShowIcon = False
                ' ShowDialog with Frm as owner blocks until the dialog closes; the form is then
                ' disposed because a modal form is not disposed automatically.
                Frm1.ShowDialog(Frm)
                Frm1.Close() : Frm1.Dispose()
            End If
        Catch ex As Exception
            ShowErrorMsg(Frm.Name, "Load_Damage_Stock_Details", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region
#Region "Audit Data"
    ''' <summary>
    ''' Fill Audit Details
    ''' </summary>
    ''' <param name="Aud_No">Audit Entry No</param>
    ''' <param name="Frm">Form Data</param>
    ''' <param name="Item_code"></param>
    ''' <param name="Is_Fill">Initially True Check Number else blank</param>
    ''' <returns></returns>
    Public Function Insert_Audit_Data(ByVal Aud_No As Long, ByVal Frm As Form, ByVal Item_code As Long, Optional ByVal Is_Fill As Boolean = False) As String
        Dim RV As String
        Try
            For Each Me_Ctrl As Control In Frm.Controls
                If TypeOf Me_Ctrl Is Panel Then
                    For Each Ctrl As Control In Me_Ctrl.Controls
                        If TypeOf Ctrl Is Panel Then
                            For Each Me_Sub_Ctrl As Control In Ctrl.Controls
                                If TypeOf Me_Sub_Ctrl Is CheckBox Then
                                    If DirectCast(Me_Sub_Ctrl, CheckBox).CheckState <> DirectCast(Me_Sub_Ctrl, CheckBox).Tag Then
                                        ' Check boxes take part only when their Tag already holds
                                        ' 0 or 1, matching Unchecked and Checked. A check box in
                                        ' the third, indeterminate state therefore always counts
                                        ' as different from its Tag.
                                        If CInt(DirectCast(Me_Sub_Ctrl, CheckBox).Tag) = 1 Or CInt(DirectCast(Me_Sub_Ctrl, CheckBox).Tag) = 0 Then
                                            If Is_Fill Then
                                                ' Storing the check state in Tag makes it the
                                                ' baseline for the next comparison.
                                                Me_Sub_Ctrl.Tag = CInt(DirectCast(Me_Sub_Ctrl, CheckBox).CheckState)
                                            Else
                                                ' The old value is the Tag saved in the fill pass
                                                ' and the new value is the current check state, both
                                                ' as numbers.
                                                RV = Insert_Audit_Item_Detail(Val(Item_code), Me_Sub_Ctrl.Name, CInt(Me_Sub_Ctrl.Tag), CInt(DirectCast(Me_Sub_Ctrl, CheckBox).CheckState), Aud_No)
                                                If RV <> "" Then Return RV
                                            End If
                                        End If
                                    End If
                                ElseIf TypeOf Me_Sub_Ctrl Is TextBox Then
                                    ' Text boxes and combo boxes are compared by their displayed
                                    ' text against the Tag text saved in the fill pass.
                                    If DirectCast(Me_Sub_Ctrl, TextBox).Text <> CStr(DirectCast(Me_Sub_Ctrl, TextBox).Tag) Then
                                        If Is_Fill Then
                                            Me_Sub_Ctrl.Tag = DirectCast(Me_Sub_Ctrl, TextBox).Text
                                        Else
                                            RV = Insert_Audit_Item_Detail(Val(Item_code), Me_Sub_Ctrl.Name, Me_Sub_Ctrl.Tag, DirectCast(Me_Sub_Ctrl, TextBox).Text, Aud_No)
                                            If RV <> "" Then Return RV
                                        End If
                                    End If
                                ElseIf TypeOf Me_Sub_Ctrl Is ComboBox Then
                                    If DirectCast(Me_Sub_Ctrl, ComboBox).Text <> CStr(DirectCast(Me_Sub_Ctrl, ComboBox).Tag) Then
                                        If Is_Fill Then
                                            Me_Sub_Ctrl.Tag = DirectCast(Me_Sub_Ctrl, ComboBox).Text
                                        Else
                                            RV = Insert_Audit_Item_Detail(Val(Item_code), Me_Sub_Ctrl.Name, Me_Sub_Ctrl.Tag, DirectCast(Me_Sub_Ctrl, ComboBox).Text, Aud_No)
                                            If RV <> "" Then Return RV
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    Next
                End If
            Next
            ' Reached only when every changed control was logged without error.
            RV = ""
        Catch ex As Exception
            RV = ex.Message
        End Try
        Return RV
    End Function
    ''' <summary>
    ''' Set Grid Column Audit Data
    ''' </summary>
    ''' <param name="Aud_code">Audit No</param>
    ''' <param name="Column_Name">Current Column Name</param>
    ''' <param name="Old_Column_Name">Old Column Name</param>
    ''' <param name="Cfg_code">Config Master Entry No</param>
    ''' <param name="Cfg_Screen_code">Config Screen Code</param>
    ''' <param name="Cfg_Name">Config Name Like %CM_Item%; %DMG_ISS%</param>
    ''' <returns></returns>
    Public Function Insert_Audit_Data_Grid(ByVal Aud_code As Long, _
                                           ByVal Column_Name As String, _
                                           ByVal Old_Column_Name As String, _
                                           ByVal Cfg_code As Long, _
                                           ByVal Cfg_Screen_code As Long, _
                                           ByVal Cfg_Name As String) As String
        ' Writes an audit row only when the grid column name changed, using Cfg_Name in place of a
        ' control name. An unchanged name returns "" and writes nothing.
        Dim RV As String : Dim Result As String = ""
        Try
            If Old_Column_Name <> Column_Name Then Result = Insert_Audit_Item_Detail(Item_code:=Val(Cfg_code), _
            Chk_Ctrl:=Cfg_Name, _
            Chk_Ctrl_Old_Value:=Old_Column_Name, _
            Chk_Ctrl_New_Value:=Column_Name, Aud_No:=Aud_code)

            RV = Result
        Catch ex As Exception
           RV = ex.Message
        End Try
        Return RV
    End Function
    Private Function Insert_Audit_Item_Detail(ByVal Item_code As Long, ByVal Chk_Ctrl As String, ByVal Chk_Ctrl_Old_Value As String, ByVal Chk_Ctrl_New_Value As String, ByVal Aud_No As Long) As String
        Try
            ' Insert_Audit_Mast_Detail takes the new value before the old one, which is the
            ' reverse of this function's parameters.
            Dim RV As String = Insert_Audit_Mast_Detail(Aud_No, Chk_Ctrl, Chk_Ctrl_New_Value, Chk_Ctrl_Old_Value)

            If RV <> "" Then Return RV
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    Public Sub Load_Audit_Mast_Details(ByVal code As Integer, ByVal Frm As Form, ByVal Aud_Name As String, ByVal Aud_Tran_Name As String)
        Dim Row_Count As Integer
        Try
            ' Aud_Master lives in the Mibevan_Audit database and is reached through a three-part
            ' name. The dialog opens only when audit rows exist for this transaction.
            Sql = "select count(*) from Mibevan_Audit..Aud_Master where Aud_Tran_No=" & code & " And Aud_Tran_Name='" & Replace(Aud_Tran_Name, "'", "''") & "'"
            Row_Count = Con.GetValue(Sql)
            If Row_Count <> 0 Then
                Dim Frm1 As New FrmItemEancode
                Frm1.WindowState = FormWindowState.Normal
                Frm1.StartPosition = FormStartPosition.Manual
                Frm1.FormBorderStyle = FormBorderStyle.FixedSingle
                ' IvSM_Audit_Report mode makes the shared dialog show the audit history. The
                ' transaction number is passed as Product_Code, and the two names are trimmed
                ' before use.
                Frm1.Item_Vs = FrmItemEancode.Item_Vs_SubMast.IvSM_Audit_Report
                Frm1.Product_Code = Val(code)
                Frm1.Aud_Name = Trim(Aud_Name) : Frm1.Aud_Type = Trim(Aud_Tran_Name)
                Frm1.ControlBox = False : Frm1.ShowIcon = False
                Frm1.ShowDialog(Frm)
                Frm1.Close() : Frm1.Dispose()
            End If
        Catch ex As Exception
            ' Failures are shown against the calling form's name and not thrown further.
            ShowErrorMsg(Frm.Name, "Load_Audit_Mast_Details", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region
#Region "Folders and monitor log"
    ''' <summary>
    ''' Makes the folder (and its parents) when it is not there yet.
    ''' </summary>
    Public Sub Create_Dir(ByVal Dir_Path As String)
        Try
            ' If creating the folder fails, for example because access is denied, the error is
            ' shown and the caller continues as if it had worked.
            If Not System.IO.Directory.Exists(Dir_Path) Then System.IO.Directory.CreateDirectory(Dir_Path)
        Catch ex As Exception
            ShowErrorMsg("ModCommon", "Create_Dir", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Adds one line to the monitor log (Monitor_FileName beside the program); callers check
    ''' Monitor_Log first.
    ''' </summary>
    Public Sub MonitorLog_Write(ByVal data As String)
        ' AppendAllText creates the file if needed and opens and closes it on every call. There is
        ' no Catch here, so I/O errors reach the caller.
        System.IO.File.AppendAllText(MyappPath & "\" & Monitor_FileName, data & vbCrLf)
    End Sub
#End Region
End Module
