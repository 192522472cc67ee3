' One form edits several simple master records (categories, area, steward, delivery boy, discount,
' table, kitchen notes, kitchen), and Master_Type selects which one. The same Code, Id and Name
' text boxes hold the values for every type. Function-key codes reaching FunctionKey_Action open
' the lookup, save, clear or exit. Saving goes through UpdateData, which hands off to a routine
' for the current type. The Validateall_* functions share one pattern: check the Id and Name
' fields, then query for any other row that already uses that Id or Name. When FromMaster is set,
' clearing closes the form instead, so a successful save ends the screen.
Partial Public Class FrmSubMaster
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Passed to Set_Function_Key so the function-key panel is rebuilt for this screen after a
    ''' shifted key.
    ''' </summary>
    Private ScreenCode As ClsTransaction.Transaction
    ''' <summary>
    ''' ClearAll resets this to empty and passes it to Set_FormHead_Text to rebuild the heading
    ''' label.
    ''' </summary>
    Private ActionType As String
    ''' <summary>
    ''' Reused by every Validateall_* function to view its duplicate-check result sorted by the Id
    ''' column, so it only ever holds the latest check.
    ''' </summary>
    Private Temp_DataView As DataView
    ''' <summary>
    ''' Created in code rather than declared with the designer controls; ClearAll only resets its
    ''' selection.
    ''' </summary>
    Private Cmbprinter As New ComboBox
    ''' <summary>
    ''' Backing field for FromMaster; when True, ClearAll closes the form unless it is called from
    ''' form load.
    ''' </summary>
    Private Prop_FromMaster As Boolean
    ''' <summary>
    ''' Backing field for Master_Type; UpdateData uses it to pick the save routine, and ClearAll
    ''' uses it to pick the first field to focus.
    ''' </summary>
    Private Prop_Master_Type As Screen_Type

    Friend WithEvents ChkMajStatus As System.Windows.Forms.CheckBox
    Friend WithEvents GrpFuncKey As System.Windows.Forms.Panel
    Friend WithEvents FuncKey_Type As System.Windows.Forms.Button
    Friend WithEvents Lblformhead As CButtonLib.CButton
    ''' <summary>
    ''' Holds the record's numeric code; every validator reads it through Val, so empty text counts
    ''' as 0.
    ''' </summary>
    Friend WithEvents TxtMajCode As ZendeNo.Bp_TextBox
    Friend WithEvents TxtMajName As ZendeNo.Bp_TextBox
    Friend WithEvents TxtMajId As ZendeNo.Bp_TextBox
    Friend WithEvents TxtMajOrder As ZendeNo.Bp_TextBox
    ''' <summary>
    ''' ClearAll disables this lookup, and only the lookup key action enables it again.
    ''' </summary>
    Friend WithEvents CatMajor_Lov As ZendeNo.Bp_Lov
    Friend WithEvents TxtMajMobile As ZendeNo.Bp_TextBox
    Friend WithEvents TxtMajDiscount As ZendeNo.Bp_TextBox

    ''' <summary>
    ''' Each Case accepts six key codes: one from 31–34 and five from the 1091–1134 bands that end
    ''' in the same digit. Any of the six runs the same action.
    ''' </summary>
    Private Sub FunctionKey_Action(ByVal shiftvalue As Object, ByVal keyvalue As Object)
        Try
            ' A nonzero shift value clears the caption and redraws the key panel at level 0 before
            ' the key itself is handled.
            If shiftvalue <> 0 Then
                FuncKey_Type.Text = ""
                Set_Function_Key(GrpFuncKey, ScreenCode, 0)
            End If
            Select Case keyvalue
                Case 31, 1091, 1101, 1111, 1121, 1131
                    ' The lookup is only refilled when focus is outside it, so pressing the key
                    ' again while inside the lookup does nothing.
                    If Me.ActiveControl.Name <> CatMajor_Lov.Name Then
                        With CatMajor_Lov
                            .Enabled = True
                            If .Visible And .Enabled Then .Focus()
                            Fill_CatMajor_Control(CatMajor_Lov.Mast_Lov)
                        End With
                    End If
                Case 32, 1092, 1102, 1112, 1122, 1132
                    ' The form clears only when the save reports success; on failure the entered
                    ' values stay for correction.
                    If UpdateData() Then ClearAll()
                Case 33, 1093, 1103, 1113, 1123, 1133
                    ClearAll()
                Case 34, 1094, 1104, 1114, 1124, 1134
                    ExitScreen()
            End Select
        Catch ex As Exception
            ' Errors are reported with the form and method name and are not rethrown, so a failing
            ' key press leaves the form open.
            ShowErrorMsg(Me.Name, "FunctionKey_Action", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' From_Form_Load lets the load path reset the fields even when FromMaster is set; any other
    ''' call on such a form closes it instead.
    ''' </summary>
    Private Sub ClearAll(Optional ByVal From_Form_Load As Boolean = False)

        Try

            If Prop_FromMaster And (Not From_Form_Load) Then
                ExitScreen()
                Exit Sub
            End If

            ' The lookup is shown but disabled, so it can only be used after the lookup key
            ' enables it.
            CatMajor_Lov.Display()
            CatMajor_Lov.Enabled = False
            ActionType = ""
            Set_FormHead_Text(Lblformhead, ActionType, 1, Mod_EnumTypes.Enum_Purchase_Type.PT_Local, ClsTransaction.FromTransaction.Nt_None, False, "")
            TxtMajCode.Text = ""
            TxtMajId.Text = ""
            TxtMajName.Text = ""
            TxtMajOrder.Text = ""
            TxtMajMobile.Text = ""
            TxtMajDiscount.Text = ""
            Cmbprinter.SelectedItem = ""
            ' Every record starts out checked in the status box.
            ChkMajStatus.Checked = True
            ' For Table the Id field is entered first; for every other type the Id box is dropped
            ' from the tab order and focus starts at the name.
            If Prop_Master_Type = Screen_Type.Table Then
                If TxtMajId.Visible And TxtMajId.Enabled Then TxtMajId.Focus()
            Else
                TxtMajId.TabStop = False
                If TxtMajName.Visible And TxtMajName.Enabled Then TxtMajName.Focus()
            End If

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "ClearAll", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' For a Master_Type not listed here no branch runs and the function returns the default False,
    ''' so the form is not cleared. Example: Master_Type = Area calls UpdateData_Area, and its
    ''' result decides whether FunctionKey_Action clears the form.
    ''' </summary>
    Private Function UpdateData() As Boolean

        If Prop_Master_Type = Screen_Type.Major_Cat Then
            UpdateData = UpdateData_Major()
        ElseIf Prop_Master_Type = Screen_Type.Minor_Cat Then
            UpdateData = UpdateData_Minor()
        ElseIf Prop_Master_Type = Screen_Type.Inter_Cat Then
            UpdateData = UpdateData_Inter()
        ElseIf Prop_Master_Type = Screen_Type.Area Then
            UpdateData = UpdateData_Area()
        ElseIf Prop_Master_Type = Screen_Type.Steward Then
            UpdateData = UpdateData_Steward()
        ElseIf Prop_Master_Type = Screen_Type.DeliveryBoy Then
            UpdateData = UpdateData_DelivBoy()
        ElseIf Prop_Master_Type = Screen_Type.Discount Then
            UpdateData = UpdateData_Discount()
        ElseIf Prop_Master_Type = Screen_Type.Table Then
            UpdateData = UpdateData_Table()
        ElseIf Prop_Master_Type = Screen_Type.Kitchen_Notes Then
            UpdateData = UpdateData_KitchenNote()
        ElseIf Prop_Master_Type = Screen_Type.Kitchen Then
            UpdateData = UpdateData_Kitchen()
        End If

    End Function

    ''' <summary>
    ''' Checks run in a fixed order, and the first failure shows a message, focuses the field where
    ''' one applies, and returns False. Only when every check passes does the function return True.
    ''' </summary>
    Public Function Validateall_CatMajorMast() As Boolean
        Try

            ' On an installation whose outlet type is "O" the category masters are refused
            ' outright, before any field is checked.
            If Inst_Module_Outlet_Type = "O" Then
                MsgBox("Category Major Master cannot be updated in outlets", MsgBoxStyle.Critical)
                Return False
            End If

            ' The Id is only demanded when the code is nonzero. For example, code "12" with an
            ' empty Id is rejected, while code "" or "0" skips this check.
            If Val(TxtMajCode.Text) <> 0 And TxtMajId.Text = String.Empty Then
                MsgBox("Major Category ID cannot be empty", MsgBoxStyle.Critical)
                If TxtMajId.Enabled And TxtMajId.Visible Then TxtMajId.Focus()
                Return False
            End If

            If TxtMajName.Text = String.Empty Then
                MsgBox("Major Category Name cannot be empty", MsgBoxStyle.Critical)
                If TxtMajName.Enabled And TxtMajName.Visible Then TxtMajName.Focus()
                Return False
            End If

            Sql = "Select Maj_Code"
            Sql += ", Maj_Id"
            Sql += ", Maj_Name"
            Sql += " from Mast_Category_Major"
            ' Single quotes are doubled so the text stays inside the SQL literal, e.g. O'Brien is
            ' sent as O''Brien.
            Sql += " where (Maj_Id = '" & Replace(TxtMajId.Text, "'", "''") & "' or "
            Sql += "Maj_Name = '" & Replace(TxtMajName.Text, "'", "''") & "')"
            ' Excluding the current code keeps the edited record from matching itself; with code 0
            ' no row is excluded.
            Sql += " and Maj_Code <> " & Val(TxtMajCode.Text)

            ' The earlier result table of the same name is removed first, so the view built below
            ' sees only this query's rows.
            Con.Remove_DataTable("ValidateCatMajor", False)
            Con.Fill_DataSet(Sql, "ValidateCatMajor", False)

            ' Sorted by Id, and only the first row is examined below, even when both an Id clash
            ' and a Name clash exist in different rows.
            Temp_DataView = New DataView(Con.Con_DataSet.Tables("ValidateCatMajor"), "", "Maj_Id", DataViewRowState.CurrentRows)

            If Temp_DataView.Count > 0 Then
                ' Comparisons are done in upper case, and an Id clash is reported before a Name
                ' clash. If the first row matches neither in upper case, the function falls
                ' through to True.
                If UCase(Temp_DataView.Item(0).Item("Maj_Id").ToString) = UCase(TxtMajId.Text) Then
                    MsgBox("Major Category ID already found with" & vbNewLine & _
                           "Major Category Name :" & (UCase(Temp_DataView.Item(0).Item("Maj_Name").ToString)), MsgBoxStyle.Critical)
                    Return False
                ElseIf UCase(Temp_DataView.Item(0).Item("Maj_Name").ToString) = UCase(TxtMajName.Text) Then
                    MsgBox("Major Category Name already found with" & vbNewLine & _
                           "Major Category Id :" & (UCase(Temp_DataView.Item(0).Item("Maj_Id").ToString)), MsgBoxStyle.Critical)
                    Return False
                End If
            End If

        Catch ex As Exception
            ' Any failure during the query is shown and counted as invalid rather than allowing
            ' the save.
            ShowErrorMsg(Me.Name, "Validateall_CatMajorMast", ex, "", MsgBoxStyle.Critical)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Same steps as the major check against Mast_Category_Minor and its Min_ columns, still
    ''' reading the TxtMaj* boxes.
    ''' </summary>
    Public Function Validateall_CatMinorMast() As Boolean
        Try

            ' Minor categories carry the same outlet restriction as major categories.
            If Inst_Module_Outlet_Type = "O" Then
                MsgBox("Category Minor Master cannot be updated in outlets", MsgBoxStyle.Critical)
                Return False
            End If

            If Val(TxtMajCode.Text) <> 0 And TxtMajId.Text = String.Empty Then
                MsgBox("Minor Category ID cannot be empty", MsgBoxStyle.Critical)
                If TxtMajId.Enabled And TxtMajId.Visible Then TxtMajId.Focus()
                Return False
            End If

            If TxtMajName.Text = String.Empty Then
                MsgBox("Minor Category Name cannot be empty", MsgBoxStyle.Critical)
                If TxtMajName.Enabled And TxtMajName.Visible Then TxtMajName.Focus()
                Return False
            End If

            Sql = "Select Min_Code"
            Sql += ", Min_Id"
            Sql += ", Min_Name"
            Sql += " from Mast_Category_Minor"
            Sql += " where (Min_Id = '" & Replace(TxtMajId.Text, "'", "''") & "' or "
            Sql += "Min_Name = '" & Replace(TxtMajName.Text, "'", "''") & "')"
            Sql += " and Min_Code <> " & Val(TxtMajCode.Text)

            Con.Remove_DataTable("ValidateCatMinor", False)
            Con.Fill_DataSet(Sql, "ValidateCatMinor", False)

            Temp_DataView = New DataView(Con.Con_DataSet.Tables("ValidateCatMinor"), "", "Min_Id", DataViewRowState.CurrentRows)

            If Temp_DataView.Count > 0 Then
                If UCase(Temp_DataView.Item(0).Item("Min_Id").ToString) = UCase(TxtMajId.Text) Then
                    MsgBox("Minor Category ID already found with" & vbNewLine & _
                           "Minor Category Name :" & (UCase(Temp_DataView.Item(0).Item("Min_Name").ToString)), MsgBoxStyle.Critical)
                    Return False
                ElseIf UCase(Temp_DataView.Item(0).Item("Min_Name").ToString) = UCase(TxtMajName.Text) Then
                    MsgBox("Minor Category Name already found with" & vbNewLine & _
                           "Minor Category Id :" & (UCase(Temp_DataView.Item(0).Item("Min_Id").ToString)), MsgBoxStyle.Critical)
                    Return False
                End If
            End If

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Validateall_CatMinorMast", ex, "", MsgBoxStyle.Critical)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Same steps as the major check against Mast_Category_Inter and its Int_ columns, using the
    ''' shared text boxes.
    ''' </summary>
    Public Function Validateall_CatInterMast() As Boolean

        Try

            ' Inter categories carry the same outlet restriction as the other two category levels.
            If Inst_Module_Outlet_Type = "O" Then
                MsgBox("Category Inter Master cannot be updated in outlets", MsgBoxStyle.Critical)
                Return False
            End If

            If Val(TxtMajCode.Text) <> 0 And TxtMajId.Text = String.Empty Then
                MsgBox("Inter Category ID cannot be empty", MsgBoxStyle.Critical)
                If TxtMajId.Enabled And TxtMajId.Visible Then TxtMajId.Focus()
                Return False
            End If

            If TxtMajName.Text = String.Empty Then
                MsgBox("Inter Category Name cannot be empty", MsgBoxStyle.Critical)
                If TxtMajName.Enabled And TxtMajName.Visible Then TxtMajName.Focus()
                Return False
            End If
            Sql = "Select Int_Code"
            Sql += ", Int_Id"
            Sql += ", Int_Name"
            Sql += " from Mast_Category_Inter"
            Sql += " where (Int_Id = '" & Replace(TxtMajId.Text, "'", "''") & "' or "
            Sql += "Int_Name = '" & Replace(TxtMajName.Text, "'", "''") & "')"
            Sql += " and Int_Code <> " & Val(TxtMajCode.Text)

            Con.Remove_DataTable("ValidateCatInter", False)
            Con.Fill_DataSet(Sql, "ValidateCatInter", False)

            Temp_DataView = New DataView(Con.Con_DataSet.Tables("ValidateCatInter"), "", "Int_Id", DataViewRowState.CurrentRows)

            If Temp_DataView.Count > 0 Then
                If UCase(Temp_DataView.Item(0).Item("Int_Id").ToString) = UCase(TxtMajId.Text) Then
                    MsgBox("Inter Category ID already found with" & vbNewLine & _
                           "Inter Category Name :" & (UCase(Temp_DataView.Item(0).Item("Int_Name").ToString)), MsgBoxStyle.Critical)
                    Return False
                ElseIf UCase(Temp_DataView.Item(0).Item("Int_Name").ToString) = UCase(TxtMajName.Text) Then
                    MsgBox("Inter Category Name already found with" & vbNewLine & _
                           "Inter Category Id :" & (UCase(Temp_DataView.Item(0).Item("Int_Id").ToString)), MsgBoxStyle.Critical)
                    Return False
                End If
            End If

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Validateall_CatInterMast", ex, "", MsgBoxStyle.Critical)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Same Id, Name and duplicate checks against Mast_Steward, but with no outlet-type
    ''' restriction, so outlets may edit stewards.
    ''' </summary>
    Public Function Validateall_StewardMast() As Boolean

        Try

            If Val(TxtMajCode.Text) <> 0 And TxtMajId.Text = String.Empty Then
                MsgBox("Steward ID cannot be empty", MsgBoxStyle.Critical)
                If TxtMajId.Enabled And TxtMajId.Visible Then TxtMajId.Focus()
                Return False
            End If

            If TxtMajName.Text = String.Empty Then
                MsgBox("Steward Name cannot be empty", MsgBoxStyle.Critical)
                If TxtMajName.Enabled And TxtMajName.Visible Then TxtMajName.Focus()
                Return False
            End If
            Sql = "Select Stew_Code"
            Sql += ", Stew_Id"
            Sql += ", Stew_Name"
            Sql += " from Mast_Steward"
            Sql += " where (Stew_Id = '" & Replace(TxtMajId.Text, "'", "''") & "' or "
            Sql += "Stew_Name = '" & Replace(TxtMajName.Text, "'", "''") & "')"
            Sql += " and Stew_Code <> " & Val(TxtMajCode.Text)

            Con.Remove_DataTable("ValidateSteward", False)
            Con.Fill_DataSet(Sql, "ValidateSteward", False)

            Temp_DataView = New DataView(Con.Con_DataSet.Tables("ValidateSteward"), "", "Stew_Id", DataViewRowState.CurrentRows)

            ' As in the category checks, only the first row sorted by Stew_Id decides which clash
            ' message appears.
            If Temp_DataView.Count > 0 Then
                If UCase(Temp_DataView.Item(0).Item("Stew_Id").ToString) = UCase(TxtMajId.Text) Then
                    MsgBox("Stewrd ID already found with" & vbNewLine & _
                           "Steward Name :" & (UCase(Temp_DataView.Item(0).Item("Stew_Name").ToString)), MsgBoxStyle.Critical)
                    Return False
                ElseIf UCase(Temp_DataView.Item(0).Item("Stew_Name").ToString) = UCase(TxtMajName.Text) Then
                    MsgBox("Steward Name already found with" & vbNewLine & _
                           "Steward Id :" & (UCase(Temp_DataView.Item(0).Item("Stew_Id").ToString)), MsgBoxStyle.Critical)
                    Return False
                End If
            End If

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Validateall_StewardMast", ex, "", MsgBoxStyle.Critical)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Same pattern as the steward check against Mast_Area, again without the outlet-type
    ''' restriction.
    ''' </summary>
    Public Function Validateall_AreaMast() As Boolean


        Try

            If Val(TxtMajCode.Text) <> 0 And TxtMajId.Text = String.Empty Then
                MsgBox("Area ID cannot be empty", MsgBoxStyle.Critical)
                If TxtMajId.Enabled And TxtMajId.Visible Then TxtMajId.Focus()
                Return False
            End If

            If TxtMajName.Text = String.Empty Then
                MsgBox("Area Name cannot be empty", MsgBoxStyle.Critical)
                If TxtMajName.Enabled And TxtMajName.Visible Then TxtMajName.Focus()
                Return False
            End If
            Sql = "Select Area_Code"
            Sql += ", Area_Id"
            Sql += ", Area_Name"
            Sql += " from Mast_Area"
            Sql += " where (Area_Id = '" & Replace(TxtMajId.Text, "'", "''") & "' or "
            Sql += "Area_Name = '" & Replace(TxtMajName.Text, "'", "''") & "')"
            Sql += " and Area_Code <> " & Val(TxtMajCode.Text)

            Con.Remove_DataTable("ValidateArea", False)
            Con.Fill_DataSet(Sql, "ValidateArea", False)

            Temp_DataView = New DataView(Con.Con_DataSet.Tables("ValidateArea"), "", "Area_Id", DataViewRowState.CurrentRows)

            ' A case-insensitive Id match wins over a Name match. For example, an Area_Id of "a1"
            ' clashes with an entered "A1".
            If Temp_DataView.Count > 0 Then
                If UCase(Temp_DataView.Item(0).Item("Area_Id").ToString) = UCase(TxtMajId.Text) Then
                    MsgBox("Area ID already found with" & vbNewLine & _
                           "Area Name :" & (UCase(Temp_DataView.Item(0).Item("Area_Name").ToString)), MsgBoxStyle.Critical)
                    Return False
                ElseIf UCase(Temp_DataView.Item(0).Item("Area_Name").ToString) = UCase(TxtMajName.Text) Then
                    MsgBox("Area Name already found with" & vbNewLine & _
                           "Area Id :" & (UCase(Temp_DataView.Item(0).Item("Area_Id").ToString)), MsgBoxStyle.Critical)
                    Return False
                End If
            End If

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Validateall_AreaMast", ex, "", MsgBoxStyle.Critical)
            Return False
        End Try
        Return True
    End Function

#Region "Properties set by the caller"
    ''' <summary>
    ''' FrmMain sets these on a new instance before it shows the form (Call_Menu).
    ''' </summary>
    Public Property FromMaster As Boolean
        Get
            Return Prop_FromMaster
        End Get
        Set(ByVal value As Boolean)
            ' Setting this True changes ClearAll: a save followed by ClearAll closes the form, and
            ' so does the clear key.
            Prop_FromMaster = value
        End Set
    End Property
    Public Property Master_Type As Screen_Type
        Get
            Return Prop_Master_Type
        End Get
        Set(ByVal value As Screen_Type)
            ' ClearAll and UpdateData both read this, so its value must be in place before the
            ' form first clears its fields.
            Prop_Master_Type = value
        End Set
    End Property
#End Region
End Class
