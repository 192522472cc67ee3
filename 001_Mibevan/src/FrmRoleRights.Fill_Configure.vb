' Loads the configuration rows for the screen and group chosen in Cmb_Screen and Cmb_Screen_Group
' into the Bp_Menu grid, one grid row per mast_config record. Fill_Configure builds a query from
' those combos and the search text, refills the Configure_Mast table through Con, and copies each
' field into a grid column. It then changes each row's value cell by data type: Combo rows get a
' combo cell filled from a delimited list or from a query, Check rows get a check box, and
' SelFolder rows are tagged.
Imports ZendeNo.Bp_TextBox

Partial Public Class FrmRoleRights
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These fields, like the other FlexCfg_ names, serve as column keys in Bp_Menu.Item(column,
    ''' row).
    ''' </summary>
    Dim FlexCfg_Sno As Object
    Dim FlexCfg_Group As Object
    Dim FlexCfg_LovString As Object

    Public Sub Fill_Configure(ByVal Search_Text As String)
        Dim Bp_Config_View As New DataView, Bp_Config_Lov_View As New DataView

        Dim Bp_Config_Check_Box As New DataGridViewCheckBoxCell
        Dim Bp_Config_Combo_Box As New DataGridViewComboBoxCell

        Dim All_Values As String = ""
        Dim Lov_Code As String = ""
        Dim Lov_Name As String = ""

        Try

            Sql = "select * from mast_config"
            ' The screen id goes through Val and stays unquoted, while the group id is quoted as
            ' text.
            Sql = Sql & " Where Cfg_Screen_Code = " & Val(Cmb_Screen.Items(Cmb_Screen.SelectedIndex).itemdata_id)
            Sql = Sql & " and Cfg_Group = '" & Cmb_Screen_Group.Items(Cmb_Screen_Group.SelectedIndex).itemdata_id & "'"

            If Txt_Search.Text <> "" Then
                ' The filter is added only when Txt_Search has text, but the pattern comes from
                ' Search_Text, with single quotes doubled and % on both sides for a substring
                ' match.
                Sql = Sql & " and Cfg_Caption like '%" & Replace(Search_Text, "'", "''") & "%'"
            End If
            Sql = Sql & Get_Installation_Validation()

            Sql = Sql & " Order by Cfg_Group_Order, Cfg_Detail_Order"
            ' The table is dropped before it is refilled under the same name.
            Con.Remove_DataTable("Configure_Mast", False)
            Con.Fill_DataSet(Sql, "Configure_Mast", False)

            Bp_Config_View = New DataView(Con_DataSet.Tables("Configure_Mast"), "", "", DataViewRowState.CurrentRows)

            With Bp_Menu
                Call .Clear_Rows(-1, "")

                ' With no matching rows the grid is left cleared and disabled, and the method
                ' returns before any focus change.
                If Bp_Config_View.Count = 0 Then
                    .ClearSelection()
                    .Enabled = False
                    Exit Sub
                End If

                .RowCount = Bp_Config_View.Count

                For SNO = 0 To Bp_Config_View.Count - 1
                    .Item(FlexCfg_Sno, SNO).value = SNO + 1
                    .Item(FlexCfg_Screen_Code, SNO).value = Val(Bp_Config_View(SNO).Item("Cfg_Screen_Code").ToString & "")
                    .Item(FlexCfg_KeyValue, SNO).value = Val(Bp_Config_View(SNO).Item("Cfg_KeyValue").ToString & "")
                    .Item(FlexCfg_Group, SNO).value = Bp_Config_View(SNO).Item("Cfg_Group").ToString & ""
                    .Item(FlexCfg_Caption, SNO).value = Bp_Config_View(SNO).Item("Cfg_caption").ToString & ""

                    .Item(FlexCfg_Data_Type, SNO).value = Bp_Config_View(SNO).Item("Cfg_datatype").ToString & ""
                    .Item(FlexCfg_LovString, SNO).value = Bp_Config_View(SNO).Item("Cfg_lovstring").ToString & ""
                    .Item(FlexCfg_MinValue, SNO).value = Bp_Config_View(SNO).Item("Cfg_min_value").ToString & ""
                    .Item(FlexCfg_MaxValue, SNO).value = Bp_Config_View(SNO).Item("Cfg_max_value").ToString & ""
                    .Item(FlexCfg_Value, SNO).value = Bp_Config_View(SNO).Item("Cfg_value").ToString & ""
                    .Item(FlexCfg_Help, SNO).value = Bp_Config_View(SNO).Item("Cfg_help").ToString & ""
                    ' Old_Value gets the same Cfg_value as Value, so the loaded value is kept
                    ' while the Value cell is edited.
                    .Item(FlexCfg_Old_Value, SNO).value = Bp_Config_View(SNO).Item("Cfg_value").ToString & ""

                    If Trim(Bp_Config_View(SNO).Item("Cfg_datatype").ToString & "").ToUpper = "Combo".ToUpper Then

                        Dim List As List(Of ItemData) = New List(Of ItemData)() 'ListBox Items Add Purpose
                        All_Values = Trim(Bp_Config_View(SNO).Item("Cfg_lovstring").ToString & "")

                        ' A list string without the !#%& separator is run as a query, and its Code
                        ' and Name columns are joined into the same format, e.g. rows (1,A),(2,B)
                        ' become 1!#%&A@$^*2!#%&B.
                        If InStr(All_Values, "!#%&", CompareMethod.Text) = 0 Then

                            Call Con.Remove_DataTable("Config_LOV_Table", False)
                            Call Con.Fill_DataSet(All_Values, "Config_LOV_Table", False)
                            Bp_Config_Lov_View = New DataView(Con_DataSet.Tables("Config_LOV_Table"), "", "", DataViewRowState.CurrentRows)

                            All_Values = ""

                            For lov = 0 To Bp_Config_Lov_View.Count - 1
                                If All_Values <> "" Then
                                    All_Values = All_Values & "@$^*"
                                End If

                                All_Values = All_Values & Bp_Config_Lov_View(lov).Item("Code") & "!#%&" & Bp_Config_Lov_View(lov).Item("Name") & ""

                            Next


                        End If

                        'ComboBox Column Type
                        Bp_Config_Combo_Box = New DataGridViewComboBoxCell

                        With Bp_Config_Combo_Box

                            .Style.Alignment = DataGridViewContentAlignment.MiddleCenter 'Text Move Left to Centre
                            .FlatStyle = FlatStyle.Flat
                            For lov = 0 To Split(All_Values, "@$^*").Count - 1
                                ' Part (1) is passed as the first ItemData argument and part (0)
                                ' as the second, so the entry 1!#%&A gives ItemData("A","1"). An
                                ' entry without !#%& makes index (1) throw, and that ends in the
                                ' Catch.
                                Lov_Code = Split(Split(All_Values, "@$^*")(lov), "!#%&")(1)
                                Lov_Name = Split(Split(All_Values, "@$^*")(lov), "!#%&")(0)

                                List.Add(New ItemData(Lov_Code, Lov_Name))

                            Next

                            .DataSource = List
                            .DisplayMember = "ItemData_Name"
                            .ValueMember = "ItemData_Id"
                            ' The stored Cfg_value is set as the cell value, so it should equal
                            ' one of the ItemData_Id values.
                            .Value = Bp_Config_View(SNO).Item("Cfg_value").ToString & ""

                        End With

                        ' Only this row's cell is replaced, so other rows in the same column keep
                        ' their own cell types.
                        .Item(FlexCfg_Value, SNO) = Bp_Config_Combo_Box

                    ElseIf Trim(Bp_Config_View(SNO).Item("Cfg_datatype").ToString & "").ToUpper = "Check".ToUpper Then

                        Bp_Config_Check_Box = New DataGridViewCheckBoxCell

                        With Bp_Config_Check_Box

                            .Style.Alignment = DataGridViewContentAlignment.MiddleCenter 'Text Move Left to Centre

                            ' This reads the text value set from Cfg_value before the cell is
                            ' swapped, and only 1 gives a checked box.
                            If Val(Bp_Menu.Item(FlexCfg_Value, SNO).value) = 1 Then
                                .Value = True
                            End If

                        End With

                        .Item(FlexCfg_Value, SNO) = Bp_Config_Check_Box

                    ElseIf Trim(Bp_Config_View(SNO).Item("Cfg_datatype").ToString & "").ToUpper = "SelFolder".ToUpper Then

                        ' The cell stays a plain text cell and is only marked with this tag.
                        .Item(FlexCfg_Value, SNO).tag = "READONLY"
                    End If

                Next

                If .RowCount > 0 Then
                    .CurrentCell = .Item(FlexCfg_Value, 0)
                    .Focus()
                End If

                ' The grid keeps its current cell on the first value, but keyboard focus goes back
                ' to the search box.
                Txt_Search.Focus()

            End With


        Catch ex As Exception
            ' Any error is shown through Bp_Confirm, and the grid keeps whatever rows were filled
            ' before it.
            Call Bp_Confirm(ex.Message, "Fill_Configure", MessageBoxIcon.Error)
        End Try

    End Sub
End Class
