' Moves a transaction form's working state between an XML file, a pair of hold tables and the
' form's own controls. Fill_Temp_Data loads saved grid lines from XML into a working table and the
' item grid. Hold_Recall_Data writes three kinds of rows: detail rows for the grid lines, detail
' rows with negative Hold_Sno for each packed control entry, and one header row. Fill_Hold_Data
' reads back only the negative-Sno rows and hands each one to
' Assign_All_Control_Value_from_Hold_value. The two share Hold_Value_Assign_Failed, which
' Fill_Hold_Data clears before its restore pass and reads afterwards.
Option Strict Off
Option Explicit On
Imports System.Runtime.InteropServices
Imports System.Collections.Generic
Imports System.IO
Imports System.Globalization
Imports Newtonsoft.Json

Partial Module ModTransaction

    ''' <summary>
    ''' Set when a held control entry could not be restored, so Fill_Hold_Data keeps the held bill.
    ''' </summary>
    Private Hold_Value_Assign_Failed As Boolean

    ''' <summary>
    ''' Loads saved lines from an XML file into the named working table and the item grid. When the
    ''' file is missing or has no rows, the working table is replaced by an empty one shaped like
    ''' Mast_Tran_Process.
    ''' </summary>
    Public Sub Fill_Temp_Data(ByVal Bp_Item As Bp_dataGridView, ByVal XmlDir As String,
                             ByVal XmlFileName As String, ByVal TableName As String)
        Dim Dt_Data As New DataTable
        Dim ROW, Col As Integer
        Dim Temp_Proc_Grid As String
        Dim Proc_Grid_Col As Array
        Dim obj_Variable As New Cls_Variable
        Try
            Dt_Data = New DataTable(TableName)
            ' The schema is read before the data so that column types come back as they were
            ' written. A missing file leaves the table empty, and it then takes the zero-row
            ' branch below.
            If File.Exists(XmlDir + Path.DirectorySeparatorChar + XmlFileName) Then
                Dt_Data.ReadXmlSchema(XmlDir + Path.DirectorySeparatorChar + XmlFileName)
                Dt_Data.ReadXml(XmlDir + Path.DirectorySeparatorChar + XmlFileName)
            End If
            Con.Add_DataTable(Dt_Data)
            If Dt_Data.Rows.Count = 0 Then
                Con.Remove_DataTable(TableName, False)
                ' 1=-1 is never true, so this query gives the column layout with no rows.
                Con.Fill_DataSet("Select * from Mast_Tran_Process where 1=-1", TableName, False)
            Else
                With Bp_Item
                    ' The grid only grows when it is too short, and then it gets ten spare rows.
                    ' For example, a 5-row grid with 8 saved lines ends up with 18 rows, while a
                    ' grid of 8 or more rows is left unchanged.
                    If .RowCount < Dt_Data.Rows.Count Then
                        .RowCount = Dt_Data.Rows.Count + 10
                    End If
                    For ROW = 0 To (Dt_Data.Rows.Count - 1)
                        Temp_Proc_Grid = Dt_Data.Rows(ROW).Item("Tran_Proc_Grid_Data").ToString
                        Proc_Grid_Col = Temp_Proc_Grid.Split(columnSplitter)
                        For Col = 0 To Proc_Grid_Col.Length - 1
                            ' Cells are filled by column position, so the order of fields in
                            ' Tran_Proc_Grid_Data must match the grid's current column order.
                            .Item(Col, ROW).Value = Proc_Grid_Col(Col)
                        Next
                        .Item("Sno", ROW).Value = ROW + 1
                        ' A zero or non-numeric Code ends the whole load, not just this row, so
                        ' any saved lines after it are never read.
                        If Val(.Item("Code", ROW).Value) = 0 Then Exit Sub
                        ' A negative index means the grid has no Conv_Avail column, and
                        ' unit-conversion checks are skipped.
                        If .Get_Column_Index("Conv_Avail") >= 0 Then
                            If Val(.Item("Conv_Avail", ROW).Value) = 1 Then
                                Check_UOM_Conf(Bp_Item, Val(.Item("Code", ROW).Value), ROW, Val(.Item("Conv_Type", ROW).Value),
                                               Val(.Item("Conv_Qty", ROW).Value))
                            End If
                        End If

                        If Val(.Item("Item_Type", ROW).Value) = 4 Then   'Item Variant
                            ' One Cls_Variable instance is reused for every variant row, and all
                            ' six codes are overwritten before each Check_Variant_Conf call.
                            ' Appending "" turns an empty cell into a string before Val reads it.
                            obj_Variable.Var_Scanned_Var_Brand_Code = Val(.Item("Var_Brand_Name", ROW).Value & "")
                            obj_Variable.Var_Scanned_Var_Style_Code = Val(.Item("Var_Style_Name", ROW).Value & "")
                            obj_Variable.Var_Scanned_Var_Colour_Code = Val(.Item("Var_Colour_Name", ROW).Value & "")
                            obj_Variable.Var_Scanned_Var_Size_Code = Val(.Item("Var_Size_Name", ROW).Value & "")
                            obj_Variable.Var_Scanned_Var_Gender_Code = Val(.Item("Var_Gender_Name", ROW).Value & "")
                            obj_Variable.Var_Scanned_Var_Material_Code = Val(.Item("Var_Material_Name", ROW).Value & "")

                            Check_Variant_Conf(Bp_Item, Val(.Item("Code", ROW).Value), ROW, obj_Variable)
                        End If
                    Next
                End With
            End If
        Catch ex As Exception
            Mod_Message.ShowErrorMsg("ModTransaction", "Fill_Temp_Data", ex, "", MsgBoxStyle.Critical)
        Finally
            ' Runs on every path, including the early Exit Sub on a zero Code.
            Dt_Data.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Writes the current bill to the hold tables under a sequence number and returns True when
    ''' that completes. Offline mode or any exception returns False. An empty item name in the
    ''' grid's first row writes nothing but still returns True.
    ''' </summary>
    Public Function Hold_Recall_Data(ByVal Screen_Code As Integer, ByVal Hold_Seq_No As Integer,
                                     ByVal Bp_Item As Bp_dataGridView, ByVal TableName As String,
                                     ByVal Hold_TableName_Head As String,
                                     ByVal Hold_TableName_Dtl As String, ByVal Hold_Date As Date,
                                     ByVal Hold_Amount As Double, ByVal Hold_Ref_Name As String,
                                     ByVal Hold_All_Control_Data As String, Optional ByVal Not_Bp_Item As Boolean = False) As Boolean
        Dim DT_Hold_Table_Temp As New DataTable
        Dim Proc_Grid_Col As String
        Dim Sp_Ctrl_Ary As Array
        Dim ROW As Integer
        Dim ChkRow As String = String.Empty

        Dim arr As Array
        Try
            Hold_Recall_Data = False

            If ChkOffline() = True Then
                ShowMsg("ModTransaction", "Hold_Recall_Data", "Hold bill will not support on Offline mode", MsgBoxStyle.Critical)
                Hold_Recall_Data = False
                Exit Function
            End If

            ' Not_Bp_Item supplies a non-empty marker, so forms without an item grid still hold
            ' their control data.
            If Not_Bp_Item = False Then
                ChkRow = Bp_Item.Item("Name", 0).Value
            Else
                ChkRow = "."
            End If

            With Bp_Item
                If ChkRow <> String.Empty Then

                    Check_Temp_Save(Hold_TableName_Head, Hold_TableName_Dtl, Screen_Code)

                    '*** Hold Ref Name 
                    If Hold_Ref_Name <> String.Empty Then
                        arr = Hold_Ref_Name.Split(",")

                        Hold_Ref_Name = arr(0)
                        If Hold_Ref_Name = String.Empty Then
                            Hold_Ref_Name = "<<Empty>>"
                        End If

                        ' Keeps the stored reference within 50 characters. For "ABC,1234567890"
                        ' the suffix has 10 characters, so at most 38 are kept from the first
                        ' part, giving "ABC, 1234567890". arr(1) is read unconditionally, so a
                        ' value with no comma fails into the catch and returns False.
                        Hold_Ref_Name = Mid(Hold_Ref_Name, 1, 50 - (arr(1).ToString.Length) - 2) & ", " & arr(1)
                    Else
                        Hold_Ref_Name = "<<Empty>>"
                    End If

                    '*** Hold Sequence Number 
                    If Hold_Seq_No = 0 Then
                        ' The increment locks the counter row until the commit, so a second till
                        ' holding at the same time waits and reads the next number.
                        Con.Open()
                        Con.BeginTransaction()
                        Try
                            Con.Execute("Update Ref_Number set ref_number = isnull(ref_number, 0) + 1 where Ref_Type = 'Hold Transaction'")
                            ' The number is read back inside the same transaction as the
                            ' increment, so this hold receives the value it just incremented.
                            Hold_Seq_No = Con.GetValue("Select ref_number from Ref_Number where Ref_Type = 'Hold Transaction'")
                            Con.CommitTransaction()
                        Catch ex As Exception
                            ' A failure while allocating the number rolls back and closes the
                            ' connection. The rethrow then reaches the outer handler, which
                            ' reports the error and returns False.
                            Con.RollBack() : Con.Close()
                            Throw
                        End Try
                    End If

                    '*** Get Grid Table Data 
                    If Not_Bp_Item = False Then
                        ' Reads the working table that Fill_Temp_Data loads under the same name.
                        DT_Hold_Table_Temp = Con_DataSet.Tables(TableName)

                        ' Each row overwrites Screen_Code. The control rows and header below
                        ' therefore carry the last grid row's screen code, or the passed value
                        ' when the table has no rows.
                        For ROW = 0 To (DT_Hold_Table_Temp.Rows.Count - 1)

                            '*** Hold Screen Code
                            Screen_Code = Val(DT_Hold_Table_Temp.Rows(ROW).Item("Tran_Proc_Screen_Code").ToString)

                            '*** Grid Table Data
                            Proc_Grid_Col = DT_Hold_Table_Temp.Rows(ROW).Item("Tran_Proc_Grid_Data").ToString
                            Sql = "Insert into " & Hold_TableName_Dtl
                            Sql = Sql & " (Hold_Screen_Code, Hold_No, Hold_Sno, Hold_Grid_Data, Ts) values ("
                            Sql = Sql & Screen_Code
                            Sql = Sql & "," & Hold_Seq_No
                            ' Grid rows take their Hold_Sno from Tran_Proc_Sno, while control rows
                            ' below use negative numbers. Fill_Hold_Data reads back only the
                            ' negative ones.
                            Sql = Sql & "," & Val(DT_Hold_Table_Temp.Rows(ROW).Item("Tran_Proc_Sno").ToString)
                            ' Single quotes are doubled for the SQL literal, and the N prefix
                            ' keeps Unicode text intact.
                            Sql = Sql & ",N'" & Replace(Proc_Grid_Col, "'", "''") & "'"
                            Sql = Sql & ",getdate()"
                            Sql = Sql & ")"
                            Con.Execute(Sql)
                        Next
                    End If

                    '*** Get Control Data
                    Sp_Ctrl_Ary = Split(Hold_All_Control_Data, "<<ControlSplit>>")
                    For ROW = 0 To Sp_Ctrl_Ary.Length - 1
                        ' Blank pieces are skipped but still use up an index, so Hold_Sno can have
                        ' gaps. For example, pieces A, blank, B are stored as -1 and -3.
                        If Trim(Sp_Ctrl_Ary(ROW)) <> String.Empty Then

                            '*** Control Data 
                            Sql = "Insert into " & Hold_TableName_Dtl
                            Sql = Sql & " (Hold_Screen_Code, Hold_No, Hold_Sno, Hold_Grid_Data, Ts) values ("
                            Sql = Sql & Screen_Code
                            Sql = Sql & "," & Hold_Seq_No
                            ' The negative sequence keeps control entries apart from grid lines
                            ' within the same Hold_No.
                            Sql = Sql & "," & ((ROW + 1) * -1)
                            Sql = Sql & ",N'" & Replace(Sp_Ctrl_Ary(ROW), "'", "''") & "'"
                            Sql = Sql & ",getdate()"
                            Sql = Sql & ")"
                            Con.Execute(Sql)
                        End If
                    Next

                    '*** Hold Header Data
                    Sql = "Insert into " & Hold_TableName_Head
                    Sql = Sql & " (Hold_Screen_Code, Hold_Ctr, Hold_No, Hold_Dt, Hold_Amount, Hold_Ref_Name, Hold_All_Control_Data, Ts) values ("
                    Sql = Sql & Screen_Code
                    Sql = Sql & ", '" & Till_Name & "'"
                    Sql = Sql & ", " & Hold_Seq_No
                    Sql = Sql & ", '" & Sql_Date_Text(Hold_Date) & "'"
                    ' Invariant culture always writes a period as the decimal separator, e.g.
                    ' 1234.5 rather than 1234,5, whatever the regional settings.
                    Sql = Sql & ", " & Hold_Amount.ToString(CultureInfo.InvariantCulture)
                    Sql = Sql & ", '" & Replace(Hold_Ref_Name, "'", "''") & "'"
                    ' The whole packed control string is also kept on the header row, alongside
                    ' the per-control detail rows.
                    Sql = Sql & ", '" & Replace(Hold_All_Control_Data, "'", "''") & "'"
                    Sql = Sql & ", getdate()"
                    Sql = Sql & ")"
                    Con.Execute(Sql)

                End If
            End With
            Hold_Recall_Data = True
        Catch ex As Exception
            Call ShowErrorMsg("ModTransaction", "Hold_Recall_Data", ex)
            Hold_Recall_Data = False
        Finally
            DT_Hold_Table_Temp.Dispose()
        End Try
    End Function


    ''' <summary>
    ''' Restores a held bill into the form's controls, then deletes the held copy unless a control
    ''' entry could not be restored. The grid comes back through its own control entry, not from
    ''' the positive-Sno rows.
    ''' </summary>
    Public Sub Fill_Hold_Data(ByVal MyCtrl As Control, ByVal Bp_Item As Bp_dataGridView,
                              ByVal Lov_Hold_No As Integer, ByVal Hold_TableName_Head As String,
                              ByVal Hold_TableName_Dtl As String, ByRef Hold_All_Control_Data As String,
                              ParamArray Excep_Ctrl_List() As String)

        Dim MyDataView As New DataView
        Dim ROW As Integer

        Try
            '*** Get Header Table Data
            Con.Fill_DataSet("Select Hold_All_Control_Data from " & Hold_TableName_Head & " where Hold_No = " & Lov_Hold_No, "Lov_Hold_Head", False)
            ' Offline, the view filters the cached header table by hold number; online, the query
            ' has already filtered it.
            If ChkOffline() = True Then
                MyDataView = New DataView(Con_DataSet.Tables("Lov_Hold_Head"), "Hold_No = " & Lov_Hold_No,
                            "", DataViewRowState.CurrentRows)
            Else
                MyDataView = New DataView(Con_DataSet.Tables("Lov_Hold_Head"), "", "", DataViewRowState.CurrentRows)
            End If

            '*** Get Table Data for Refresh Form
            Con.Fill_DataSet("Select hold_grid_data from " & Hold_TableName_Dtl & " where Hold_No = " & Lov_Hold_No & " and Hold_Sno < 0", "Lov_Hold_Dtl", False)
            ' From here the view holds the detail rows with negative Hold_Sno. Each row is one
            ' control entry in name<<ValueSplit>>value form, assigned in the order the query
            ' returns it.
            MyDataView = New DataView(Con_DataSet.Tables("Lov_Hold_Dtl"), "", "", DataViewRowState.CurrentRows)

            ' Cleared here because the assigning routine only ever sets the flag. A True left over
            ' from an earlier call would otherwise stop this hold from being deleted.
            Hold_Value_Assign_Failed = False
            For ROW = 0 To (MyDataView.Count - 1)
                '*** Assgin Value in Control 
                Assign_All_Control_Value_from_Hold_value(MyCtrl, MyDataView(ROW).Item("hold_grid_data").ToString, Excep_Ctrl_List)
            Next
            ' Any failed entry leaves both hold tables untouched, so the bill can be recalled
            ' again. The Finally block still runs on this exit.
            If Hold_Value_Assign_Failed Then Exit Sub

            '*** Delete Header Table
            Con.Execute("Delete from " & Hold_TableName_Head & " where Hold_No = " & Lov_Hold_No)
            ' After deletion a recall is one-shot: recalling the same number again finds no rows
            ' to restore.
            Con.Execute("Delete from " & Hold_TableName_Dtl & " where Hold_No = " & Lov_Hold_No)
        Catch ex As Exception
            Call ShowErrorMsg("ModTransaction", "Fill_Hold_Data", ex)
        Finally
            MyDataView.Dispose()
            Con.Remove_DataTable("Lov_Hold_Head", False)
        End Try
    End Sub

    ''' <summary>
    ''' Restores every entry of a packed control string by splitting it on
    ''' &lt;&lt;ControlSplit&gt;&gt;. A failing entry sets Hold_Value_Assign_Failed, which this
    ''' routine never clears.
    ''' </summary>
    Public Sub Assign_All_Control_Value_from_Hold(MyCtrl As Control, ByVal data As String, ParamArray Excep_Ctrl_List As String())
        Dim SP As Array
        Dim ROW As Integer

        Try
            SP = Split(data, "<<ControlSplit>>")
            For ROW = 0 To SP.Length - 1
                Call Assign_All_Control_Value_from_Hold_value(MyCtrl, SP(ROW).ToString, Excep_Ctrl_List)
            Next
        Catch ex As Exception
            Call ShowErrorMsg("ModTransaction", "Assign_All_Control_Value_from_Hold", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Applies one name&lt;&lt;ValueSplit&gt;&gt;value entry to the control of that name anywhere
    ''' under MyCtrl. Any exception sets Hold_Value_Assign_Failed.
    ''' </summary>
    Private Sub Assign_All_Control_Value_from_Hold_value(MyCtrl As Control, ByVal data As String, ParamArray Excep_Ctrl_List As String())

        Dim RowArr As Array
        Dim Spl_values As Array
        Dim ROW, ROW2, COL As Integer
        Dim Mulitple_Value As String
        Dim ColArr As Array
        Dim Spl_col_values As Array
        Dim ctrls() As Control
        Dim Ctrl As Control
        Dim obj_Variable As New Cls_Variable
        Dim previousModeValue As DataGridViewAutoSizeRowsMode
        Try
            '*** Control Data 
            Spl_values = Split(data, "<<ValueSplit>>")
            '-- (0) Control Name, (1) Value
            ctrls = MyCtrl.Controls.Find(Spl_values(0).ToString, True)

            ' Controls.Find with True searches all nested children, so a control inside panels or
            ' tabs is found directly.
            For ROW = 0 To ctrls.Count - 1
                ' The exception list is matched exactly and case-sensitively against the control's
                ' name.
                Ctrl = ctrls(ROW)

                '*** Check Exception List
                If Excep_Ctrl_List.Contains(Ctrl.Name) = False Then

                    '-- Container 
                    If TypeOf Ctrl Is Panel Then Call Assign_All_Control_Value_from_Hold_value(Ctrl, data, Excep_Ctrl_List)
                    ' A Panel, GroupBox or TabControl found under this name is searched again from
                    ' itself with the same entry.
                    If TypeOf Ctrl Is GroupBox Then Call Assign_All_Control_Value_from_Hold_value(Ctrl, data, Excep_Ctrl_List)
                    If TypeOf Ctrl Is TabControl Then Call Assign_All_Control_Value_from_Hold_value(Ctrl, data, Excep_Ctrl_List)

                    ' Upper-casing both sides makes the name test case-insensitive.
                    If Spl_values(0).ToString.ToUpper = Ctrl.Name.ToUpper Then

                        '-- Fill Simple Control Value 
                        If TypeOf Ctrl Is TextBox Or TypeOf Ctrl Is ComboBox Or TypeOf Ctrl Is Label Then
                            ' A simple control needs a value part: an entry without <<ValueSplit>>
                            ' raises on index 1 and marks the restore as failed.
                            Ctrl.Text = Spl_values(1).ToString
                        ElseIf TypeOf Ctrl Is DateTimePicker Then
                            ' CDate parses with the current culture, and text it cannot read
                            ' raises and marks the restore as failed.
                            CType(Ctrl, DateTimePicker).Value = CDate(Spl_values(1).ToString)
                        ElseIf TypeOf Ctrl Is CheckBox Then
                            ' A CheckBox receives the value in Tag, not in Checked.
                            Ctrl.Tag = Spl_values(1).ToString
                        End If

                        '-- Fill Grid 
                        If TypeOf Ctrl Is DataGridView Then
                            With CType(Ctrl, DataGridView)
                                ' Row auto-sizing is switched off while the rows are filled, and
                                ' the saved mode is put back afterwards.
                                previousModeValue = .AutoSizeRowsMode

                                .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                                If Spl_values.Length > 1 Then       ' Min 0 row data error
                                    Mulitple_Value = Spl_values(1).ToString
                                    If Mulitple_Value <> "" Then
                                        RowArr = Split(Mulitple_Value, "<<GridRowSplit>>")
                                        If Ctrl.Name.ToUpper = "Bp_Item".ToUpper Then
                                            ' The item grid keeps five spare rows, so 3 held rows
                                            ' into a 3-row grid give 8 rows. Other grids grow only
                                            ' to the exact row count.
                                            If .RowCount <= RowArr.Length Then .RowCount = RowArr.Length + 5
                                        Else
                                            If .RowCount < RowArr.Length Then .RowCount = RowArr.Length
                                        End If

                                        For ROW2 = 0 To (RowArr.Length - 1)
                                            ColArr = Split(RowArr(ROW2).ToString, columnSplitter)
                                            For COL = 0 To ColArr.Length - 1
                                                Spl_col_values = Split(ColArr(COL).ToString, "<<Column_Name_Value_Sep>>")
                                                ' Unlike Fill_Temp_Data, cells are matched by column
                                                ' name, so the saved column order may differ from
                                                ' the grid's. Each pair must contain the separator,
                                                ' or index 1 raises.
                                                .Item(Spl_col_values(0).ToString, ROW2).Value = Spl_col_values(1).ToString
                                            Next

                                            If Ctrl.Name.ToUpper = "Bp_Item".ToUpper Then

                                                If Val(.Item("Item_Type", ROW2).Value) = 4 Then   'Item Variant
                                                    obj_Variable.Var_Scanned_Var_Brand_Code = Val(.Item("Var_Brand_Name", ROW2).Value & "")
                                                    obj_Variable.Var_Scanned_Var_Style_Code = Val(.Item("Var_Style_Name", ROW2).Value & "")
                                                    obj_Variable.Var_Scanned_Var_Colour_Code = Val(.Item("Var_Colour_Name", ROW2).Value & "")
                                                    obj_Variable.Var_Scanned_Var_Size_Code = Val(.Item("Var_Size_Name", ROW2).Value & "")
                                                    obj_Variable.Var_Scanned_Var_Gender_Code = Val(.Item("Var_Gender_Name", ROW2).Value & "")
                                                    obj_Variable.Var_Scanned_Var_Material_Code = Val(.Item("Var_Material_Name", ROW2).Value & "")

                                                    ' The same variant check as in Fill_Temp_Data runs
                                                    ' on each restored variant row of the item grid.
                                                    Check_Variant_Conf(Ctrl, Val(.Item("Code", ROW2).Value), ROW2, obj_Variable)
                                                End If

                                            End If
                                        Next
                                    End If
                                End If
                                .AutoSizeRowsMode = previousModeValue
                            End With
                        End If

                        ' Only the first control whose name matches is filled.
                        Exit For

                    End If

                End If
            Next

        Catch ex As Exception
            Hold_Value_Assign_Failed = True
            Call ShowErrorMsg("ModTransaction", "Assign_All_Control_Value_from_Hold_value", ex)
        End Try

    End Sub

End Module
