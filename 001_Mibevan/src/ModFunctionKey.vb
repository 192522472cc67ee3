''' <summary>
''' Builds a strip of function-key buttons along the bottom of a form and fills it from database
''' rows for a screen code and a shift value. Design_Function_Key sizes the panel, can add a message
''' button above the type button, then calls Set_Function_Key with shift 0. Set_Function_Key loads
''' the rows into the shared "Function_Key" table, and Allign_Function_Key places FuncKey_1 to
''' FuncKey_12 from that table, keeping each program code in the button's Tag. Get_Function_Prg_Code
''' reads that Tag back after a role check. The panel must already hold buttons named FuncKey_Type
''' and FuncKey_1 to FuncKey_12.
''' </summary>
Module ModFunctionKey
    Public functkeypost As Integer
    Public Sub Design_Function_Key(ByVal MyFrm As Form, ByVal MyPanel As Panel, ByVal ScreenCode As Integer, Optional ByVal ShowMessage As Boolean = False)
        Dim Button_Height As Single
        Dim Button_Width As Single
        Dim Button_Left As Single
        Dim Button_Top As Single
        Dim I As Integer
        Dim I_Str As String
        Dim BorderStyle As Integer
        ' This value is assigned to FlatStyle below, where 2 is FlatStyle.Standard.
        BorderStyle = 2 '2 
        With MyPanel
            .Visible = False
            .Height = 36
            .Left = 0
            ' The panel sits on the form's bottom edge, e.g. a client height of 500 gives Top 464
            ' for the 36-pixel strip.
            .Top = MyFrm.ClientSize.Height - .Height
            .Width = MyFrm.ClientSize.Width - .Left
            .BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            .BackColor = System.Drawing.Color.White
            .SendToBack()
        End With

        With CType(MyPanel.Controls("FuncKey_Type"), Button)
            .Visible = False
            .Location = New Drawing.Point(0, 0)
            .Width = 43
            .Height = 34
            .FlatStyle = BorderStyle
            .Name = "FuncKey_Type"
            .Text = ""
            .TabStop = False
            .Visible = True
        End With

        If ShowMessage = True Then
            Dim BtnMsg_Temp As Button
            ' The panel only grows on the call that first adds the message button, so later calls
            ' do not stretch it again.
            If MyPanel.Controls.Contains(CType(MyPanel.Controls("FuncKey_Msg"), Button)) = False Then
                BtnMsg_Temp = New Button
                With BtnMsg_Temp
                    .Name = "FuncKey_Msg"
                    .BackColor = System.Drawing.Color.White
                End With
                With MyPanel
                    .Controls.Add(BtnMsg_Temp)
                    ' The panel grows by the type button height minus one (36 + 34 - 1 = 69) and
                    ' moves up by the same amount, so its bottom stays on the form edge.
                    .Height = MyPanel.Height + CType(MyPanel.Controls("FuncKey_Type"), Button).Height - 1
                    .Top = MyPanel.Top - CType(MyPanel.Controls("FuncKey_Type"), Button).Height + 1
                End With
            End If

            With CType(MyPanel.Controls("FuncKey_Msg"), Button)
                .Left = 0
                .Top = CType(MyPanel.Controls("FuncKey_Type"), Button).Top
                .Height = CType(MyPanel.Controls("FuncKey_Type"), Button).Height
                .Width = MyPanel.ClientSize.Width - .Left
                .Font = New System.Drawing.Font("Verdana", 7.0!, System.Drawing.FontStyle.Regular)
                .TextAlign = Drawing.ContentAlignment.MiddleLeft
                .ImageAlign = Drawing.ContentAlignment.MiddleLeft
                .Image = My.Resources.ResourceManager.GetObject("Func_Msg")
                .TextImageRelation = Windows.Forms.TextImageRelation.ImageBeforeText
                .TabStop = False
            End With
            With CType(MyPanel.Controls("FuncKey_Type"), Button)
                ' This moves the type button below the message row, with the borders overlapping
                ' by one pixel (0 + 34 - 1 = 33).
                .Top = CType(MyPanel.Controls("FuncKey_Msg"), Button).Top + CType(MyPanel.Controls("FuncKey_Msg"), Button).Height - 1
            End With
        End If
        Set_Function_Key(MyPanel, ScreenCode, 0)
        MyPanel.Visible = True
    End Sub

    Public Sub Set_Function_Key(ByVal MyPanel As Panel, ByVal ScreenCode As Integer, ByVal Shift_Value As Integer)
        Try
            ' The left join with isnull(Rights_Allow, 1) keeps programs that have no rights row
            ' for this role, and their Rights_Role_Code comes back as 0.
            Sql = "select isnull(Rights_Role_Code, 0) as Rights_Role_Code, Fk_Shift_Value, Fk_Key_Value, Prg_Code, Prg_Name_Display, Prg_Desc"
            Sql += " from mast_func_key_value Fk"
            Sql += " inner join ("
            Sql += " Select Rights_Role_Code, Prg_Screen_Code, Prg_Code, Prg_Name_Display, Prg_Desc "
            Sql += " from mast_func_prog_value "
            Sql += " left outer join "
            Sql += " Mast_Role_rights on Rights_Screen_Code = Prg_Screen_code "
            Sql += " and Rights_Prg_Code = Prg_Code "
            Sql += " and Rights_Screen_Code = " & ScreenCode & " "
            Sql += " and Rights_Role_Code = " & Val(Login_Role)
            Sql += " where Prg_Screen_code = " & ScreenCode
            Sql += " and isnull(Rights_Allow, 1) = 1"
            Sql += " ) Prg on Prg_Screen_code = Fk_Screen_Code and Prg_Code = Fk_Code"
            Sql += " where Fk_Screen_code = " & ScreenCode & " and Fk_Shift_Value = " & Shift_Value
            Sql += " Order by Fk_Key_Value"

            ' The old table is dropped first, so rows from an earlier screen or shift do not stay
            ' in the view.
            Con.Remove_DataTable("Function_Key", False)
            Con.Fill_DataSet(Sql, "Function_Key", False)
        Catch ex As Exception
            ' On failure the method returns before layout, so the buttons keep their previous
            ' state.
            Call ShowErrorMsg("ModFunctionKey", "Set_Function_Key", ex, "", MsgBoxStyle.Critical)
            Exit Sub
        End Try
        Allign_Function_Key(MyPanel, ScreenCode, Shift_Value)
    End Sub
    Private Sub Allign_Function_Key(ByVal MyPanel As Panel, ByVal ScreenCode As Integer, ByVal Shift_Value As Integer)
        Dim Button_Height As Single
        Dim Button_Width As Single
        Dim Button_Left As Single
        Dim Button_Top As Single
        Dim I As Integer
        Dim I_Str As String
        Dim BorderStyle As Integer
        BorderStyle = 2 '2 

        MyPanel.Visible = False
        With CType(MyPanel.Controls("FuncKey_Type"), Button)
            Button_Top = .Top
            ' Each button starts one pixel left of the previous right edge, so adjacent borders
            ' overlap.
            Button_Left = .Location.X + .Width - 1
            Button_Height = .Height
        End With
        ' The +12 makes up for the twelve one-pixel overlaps. For example, a width of 1000 gives
        ' (1000 - 2 - 43 + 12) / 12 ≈ 80.6, and anything below 70 is raised to 70.
        Button_Width = MyPanel.Width - 2
        Button_Width = Button_Width - CType(MyPanel.Controls("FuncKey_Type"), Button).Width
        Button_Width = Button_Width + 12
        Button_Width = Button_Width / 12
        If Button_Width < 70 Then Button_Width = 70
        For I = 1 To 12
            With CType(MyPanel.Controls("FuncKey_" & I), Button)
                .Visible = False
                .TabStop = False
                .Tag = ""
                ' Online, the query has already filtered by role and shift, so only the key number
                ' is matched. Offline, role and shift are applied in the view as well.
                If ChkOffline() = False Then
                    Con_DataView = New DataView(Con_DataSet.Tables("Function_Key"), "Fk_Key_Value = " & I, "", DataViewRowState.CurrentRows)
                Else
                    Con_DataView = New DataView(Con_DataSet.Tables("Function_Key"), "(Rights_Role_Code = " & Val(Login_Role) & " or Rights_Role_Code = 0) and Fk_Shift_Value = " & Shift_Value & " and Fk_Key_Value = " & I, "", DataViewRowState.CurrentRows)
                End If
                ' Keys without a row stay hidden with an empty Tag, so the shown buttons pack to
                ' the left without gaps.
                If Con_DataView.Count > 0 Then
                    .Location = New Drawing.Point(Button_Left, Button_Top)
                    .Width = Button_Width
                    .Height = Button_Height
                    Button_Left = .Location.X + .Width - 1
                    .FlatStyle = BorderStyle '2
                    ' This zero-pads to two digits, so 3 becomes "03" and 12 becomes "012" and
                    ' then "12", which picks the resource "Func_03" or "Func_12".
                    I_Str = "0" & I
                    I_Str = I_Str.Substring(I_Str.Length - 2, 2)
                    .TextImageRelation = Windows.Forms.TextImageRelation.ImageBeforeText
                    .ImageAlign = Drawing.ContentAlignment.MiddleLeft
                    .Image = My.Resources.ResourceManager.GetObject("Func_" & I_Str)
                    ' If several rows match, only the first supplies the text and program code.
                    .Text = Con_DataView.Item(0).Item("Prg_Name_Display").ToString()
                    .Tag = Con_DataView.Item(0).Item("Prg_Code").ToString()
                    .Visible = True
                End If

            End With
        Next
        MyPanel.Visible = True
    End Sub

    Public Function Get_Function_Prg_Code(ByVal MyPanel As Panel, ByVal Key_value As Integer, ByVal ScreenCode As Integer) As Integer
        If Key_value < 1 Or Key_value > 12 Then Return 0
        ' A hidden key's empty Tag gives Val 0. A failed approval check also returns 0, the same
        ' result as a key number outside 1 to 12.
        If Get_Role_Admin_Approval(0, ScreenCode, Val(CType(MyPanel.Controls("FuncKey_" & Key_value), Button).Tag), Role_Rights_Dv, True, "", "", MessageBoxIcon.None) = False Then Return 0

        Return Val(CType(MyPanel.Controls("FuncKey_" & Key_value), Button).Tag)
    End Function
End Module
