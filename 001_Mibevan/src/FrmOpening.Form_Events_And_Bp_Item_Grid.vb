' Runs the keyboard handling, setup and grid callbacks of one item-entry screen shared by opening
' stock, stock split and combo, material issue and receipt, recipe and BOM transactions, all
' chosen by Prop_Tran_Type. Load gets the voucher code, checks the temp XML and hold tables, and
' picks Tmp_Tran_Table_Name. Shown then runs after Load: it opens the item list, creates that
' table, reloads lines from the temp XML and shows price columns by configuration. KeyDown and
' KeyUp share functkeypost to track which modifier group the function-key panel shows. Exitscreen
' drops the temp XML and the tables when the user leaves.
Imports Mibevan.Mod_Convert
Imports Mibevan.Mod_EnumTypes
Imports Mibevan.ModCommon_Variables

Partial Public Class FrmOpening
    Inherits System.Windows.Forms.Form

    Property FromMaster() As Boolean
        Get
            Return Prop_FromMaster
        End Get
        Set(value As Boolean)
            Prop_FromMaster = value
        End Set
    End Property

    ''' <summary>
    ''' Load, Shown, row entry and item selection all branch on this value, so it must be set before
    ''' the form loads.
    ''' </summary>
    Property Transaction_Type() As ClsTransaction.Transaction
        Get
            Return Prop_Tran_Type
        End Get
        Set(value As ClsTransaction.Transaction)
            Prop_Tran_Type = value
        End Set
    End Property

    ''' <summary>
    ''' Does nothing while the item, batch or recipe list is open, so Escape or exit cannot close
    ''' the form behind an open list; Confirmed = True skips the Yes/No prompt.
    ''' </summary>
    Private Sub Exitscreen(Optional ByVal Confirmed As Boolean = False)
        If Lov_Item.Visible = True Then Exit Sub
        If Lov_Batch.Visible = True Then Exit Sub
        If Lov_Recipe.Visible = True Then Exit Sub
        If Confirmed = False Then
            If Bp_Confirm("Do you want to exit ?", "Exit",
                          MessageBoxIcon.Question, Default_Exit_Screen, "Yes", "No") =
               MsgBoxResult.No Then Exit Sub
        End If
        ' Cleanup happens only after the prompt passes: the temp XML is removed, then the form is
        ' closed and disposed, and then the line table filled in Set_GridStyle and the hold-list
        ' table are dropped through Con.
        Remove_Temp_Data_XML(XmlDir, XmlFileName)
        Me.Close()
        Me.Dispose()
        Con.Remove_DataTable(Tmp_Tran_Table_Name, False)
        Con.Remove_DataTable("Opening_HoldTran_Lov", False)
    End Sub

    Private Sub FrmOpening_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Dim Functionkey As Integer = 0

        Try
            ' Ctrl+Shift+1 and Ctrl+Shift+2 switch to book type 1 or 2, fetch the voucher code for
            ' that book and redraw the heading; Exit Sub keeps the keystroke from being treated as
            ' a function key below.
            If e.Control = True And e.Shift = True And e.KeyCode = Keys.D1 Then
                Prop_BookTypeCode = 1
                Prop_Voucher_Code = Get_voucher_code(Prop_Tran_Type, Prop_BookTypeCode)
                Set_FormHead_Text(Lblformhead, ActionType, Prop_BookTypeCode,
                                  Enum_Purchase_Type.PT_Local, ClsTransaction.FromTransaction.Nt_None, False, "")
                Exit Sub
            ElseIf e.Control = True And e.Shift = True And e.KeyCode = Keys.D2 Then
                Prop_BookTypeCode = 2
                Prop_Voucher_Code = Get_voucher_code(Prop_Tran_Type, Prop_BookTypeCode)
                Set_FormHead_Text(Lblformhead, ActionType, Prop_BookTypeCode,
                                  Enum_Purchase_Type.PT_Local, ClsTransaction.FromTransaction.Nt_None, False, "")
                Exit Sub
            End If

            ' Escape closes only the first open list, in the order item, batch, hold, recipe; only
            ' when none is open does it ask to exit. SuppressKeyPress stops the grid or text box
            ' from also receiving the Escape.
            If e.KeyCode = Keys.Escape Then
                If Lov_Item.Visible = True Then
                    e.SuppressKeyPress = True
                    Item_Lov_Canceled(True)
                    e.Handled = True
                ElseIf Lov_Batch.Visible = True Then
                    e.SuppressKeyPress = True
                    Batch_Lov_Canceled(True)
                    e.Handled = True
                ElseIf Lov_HoldTran.Visible = True Then
                    e.SuppressKeyPress = True
                    HoldTran_Lov_Canceled()
                    e.Handled = True
                ElseIf Lov_Recipe.Visible = True Then
                    e.SuppressKeyPress = True
                    Recipe_Lov_Canceled()
                    e.Handled = True
                Else
                    e.SuppressKeyPress = True
                    e.Handled = True
                    Exitscreen()
                    Exit Sub
                End If
            End If

            ' And binds tighter than Or, so this runs for F1 to F12, or for any key pressed while
            ' Ctrl, Shift or Alt is held.
            If e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F12 Or (e.Control = True Or e.Shift = True Or e.Alt = True) Then
                ' Modifiers form a bit mask: Shift = 1, Ctrl = 2, Alt = 4. For example, Ctrl+Shift
                ' gives 3 and the label "Ctr Shf", and Ctrl+Alt gives 6.
                Functionkey = 0
                If e.Shift = True Then Functionkey += 1
                If e.Control = True Then Functionkey += 2
                If e.Alt = True Then Functionkey += 4

                ' Alt alone (4) never changes the panel. Comparing with functkeypost means a held
                ' modifier, which repeats KeyDown, redraws the panel only when the combination
                ' changes.
                If Functionkey <= 7 And Functionkey <> 4 And functkeypost <> Functionkey Then
                    Select Case Functionkey
                        Case 1
                            FuncKey_Type.Text = "Shift"
                        Case 2
                            FuncKey_Type.Text = "Ctrl"
                        Case 3
                            FuncKey_Type.Text = "Ctr Shf"
                        Case 5
                            FuncKey_Type.Text = "Shf Alt"
                        Case 6
                            FuncKey_Type.Text = "Ctr Alt"
                        Case 7
                            FuncKey_Type.Text = "C+S Alt"
                    End Select
                    Set_Function_Key(GrpFuncKey, ScreenCode, Functionkey)
                    functkeypost = Functionkey
                End If

                ' Keys.F1 is 112, so subtracting 111 maps F1 to 1 through F12 to 12; other keys
                ' give numbers outside that range.
                Dim pgmcode As Integer = Get_Function_Prg_Code(GrpFuncKey, e.KeyCode - 111, ScreenCode)
                ' Zero means no program is tied to that key in this group, so the key is left
                ' unhandled and reaches the focused control.
                If pgmcode <> 0 Then
                    FunctionKey_Action(Functionkey, pgmcode)
                    e.Handled = True
                Else
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmOpening_KeyDown", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Releasing a modifier, or any key while a modifier is still down, resets the panel to the
    ''' plain group 0 and clears the label. Setting functkeypost to 0 lets the next modifier press
    ''' redraw it.
    ''' </summary>
    Private Sub FrmItem_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        Try
            If e.KeyCode = Keys.ShiftKey Or e.KeyCode = Keys.ControlKey Or
               e.KeyCode = Keys.Menu Or e.Alt = True Or e.Control = True Or e.Shift = True Then
                functkeypost = 0
                Set_Function_Key(GrpFuncKey, ScreenCode, functkeypost)
                FuncKey_Type.Text = ""
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmItem_KeyUp", ex)
        End Try
    End Sub

    ''' <summary>
    ''' While the item list opens and the grid is filled, the grid is read-only with headers hidden;
    ''' DoEvents lets the form paint first. Editing is enabled only after Set_GridStyle has loaded
    ''' any saved lines.
    ''' </summary>
    Private Sub FrmOpening_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Bp_Item.ReadOnly = True
        Bp_Item.ColumnHeadersVisible = False
        Application.DoEvents()

        Set_ItemLOV()

        Set_GridStyle()

        Bp_Item.ColumnHeadersVisible = True
        Bp_Item.ReadOnly = False
        ' Config values 1 to 3 each turn on one of WS_Price1 to WS_Price3, sized like Rate. A
        ' column already visible keeps its width, and these settings never hide one.
        If Val(Get_Config_Value(0, 1)) = 1 And Bp_Item.Columns("WS_Price1").Visible = False Then
            Bp_Item.Columns("WS_Price1").Width = Bp_Item.Columns("Rate").Width
            Bp_Item.Columns("WS_Price1").Visible = True
        End If

        If Val(Get_Config_Value(0, 2)) = 1 And Bp_Item.Columns("WS_Price2").Visible = False Then
            Bp_Item.Columns("WS_Price2").Width = Bp_Item.Columns("Rate").Width
            Bp_Item.Columns("WS_Price2").Visible = True
        End If

        If Val(Get_Config_Value(0, 3)) = 1 And Bp_Item.Columns("WS_Price3").Visible = False Then
            Bp_Item.Columns("WS_Price3").Width = Bp_Item.Columns("Rate").Width
            Bp_Item.Columns("WS_Price3").Visible = True
        End If
        ' The additional price columns exist only for opening stock. Config 65 and 66 supply their
        ' headers. An empty value hides the column.
        If Prop_Tran_Type = ClsTransaction.Transaction.Nt_OpeningStock Then

            If Not Trim(Get_Config_Value(0, 65) & "") = "" Then

                Bp_Item.Columns("Addl_Price1").HeaderText = Trim(Get_Config_Value(0, 65) & "")
                If Bp_Item.Columns("Addl_Price1").Visible = False Then
                    Bp_Item.Columns("Addl_Price1").Width = Bp_Item.Columns("Rate").Width
                    Bp_Item.Columns("Addl_Price1").Visible = True
                End If
            Else
                Bp_Item.Columns("Addl_Price1").Visible = False
            End If
            If Not Trim(Get_Config_Value(0, 66) & "") = "" Then

                Bp_Item.Columns("Addl_Price2").HeaderText = Trim(Get_Config_Value(0, 66) & "")
                If Bp_Item.Columns("Addl_Price2").Visible = False Then
                    Bp_Item.Columns("Addl_Price2").Width = Bp_Item.Columns("Rate").Width
                    Bp_Item.Columns("Addl_Price2").Visible = True
                End If
            Else
                Bp_Item.Columns("Addl_Price2").Visible = False
            End If
        End If
        ' For recipe and both BOM types, entry starts in TxtItemName rather than in the grid.
        If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Recipe_Item_Dtl Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_Bom_Issue Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_Bom_Finished_Goods Then
            TxtItemName.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Errors are reported rather than raised, so Shown goes on to set up the grid even if the list
    ''' fails to display.
    ''' </summary>
    Private Sub Set_ItemLOV()
        Try
            With Lov_Item
                .Display()
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Set_ItemLOV", ex)
        End Try
    End Sub

    ''' <summary>
    ''' The query's condition 1 = -1 matches no rows, so it only creates an empty table with
    ''' Mast_Tran_Process's columns under the name Load chose. Fill_Temp_Data then loads lines from
    ''' the temp XML, and totals are recalculated only when the first row holds an item name.
    ''' </summary>
    Private Sub Set_GridStyle()
        Try
            With Bp_Item
                .Transaction_type = Prop_Tran_Type
                .CurrentCell.Selected = True
            End With

            Con.Fill_DataSet("Select * from Mast_Tran_Process where 1=-1", Tmp_Tran_Table_Name, False)
            Fill_Temp_Data(Bp_Item, XmlDir, XmlFileName, Tmp_Tran_Table_Name)
            If Bp_Item.Item("Name", 0).Value <> "" Then
                CalcTotal(Bp_Item, Bp_Item.CurrentCell.ColumnIndex, Bp_Item.CurrentRow.Index, , True)
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Set_GridStyle", ex)
        End Try
    End Sub

    Private Sub FrmOpening_Load(sender As Object, e As EventArgs) Handles Me.Load
        SetThemes(Me, True)
        ' Recipe entry gets no voucher code; all other types get one for the current book type.
        If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Recipe_Item_Dtl Then
        Else
            Prop_Voucher_Code = Get_voucher_code(Prop_Tran_Type, Prop_BookTypeCode)
        End If
        Check_Temp_Data_XML_Dir(XmlDir, XmlFileName, Prop_Tran_Type)
        Check_Temp_Save(Hold_TableName_Head, Hold_TableName_Dtl, Prop_Tran_Type)
        Assign_Formula_Content()
        DesignForm()

        ' Opening stock, and any type not listed below, uses Open_Tran_Process. Exitscreen drops
        ' the table under whatever name is chosen here.
        Tmp_Tran_Table_Name = "Open_Tran_Process"
        If Prop_Tran_Type = ClsTransaction.Transaction.Nt_StockSplit Then
            Tmp_Tran_Table_Name = "Split_Tran_Process"
        ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_StockCombo Then
            Tmp_Tran_Table_Name = "Combo_Tran_Process"
        ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Material_Issue Then
            Tmp_Tran_Table_Name = "MaterialIss_Tran_Process"
        ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Material_Receipt Then
            Tmp_Tran_Table_Name = "MaterialRec_Tran_Process"
        ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Recipe_Item_Dtl Then
            Tmp_Tran_Table_Name = "Recipe_Tran_Process"
        ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Bom_Issue Then
            Tmp_Tran_Table_Name = "BomIssue_Tran_Process"
        ElseIf Prop_Tran_Type = ClsTransaction.Transaction.Nt_Bom_Finished_Goods Then
            Tmp_Tran_Table_Name = "BomFinished_Tran_Process"
        End If

        Dim Help As New HelpProvider()
    End Sub

    ''' <summary>
    ''' Passes the grid's recalculation request to CalcTotal, together with any cell text still
    ''' being typed.
    ''' </summary>
    Private Sub Bp_Item_Calculation(sender As Object, ColIndex As Integer, RowIndex As Integer,
                                    Optional EditingText As String = "")
        CalcTotal(sender, ColIndex, RowIndex, EditingText)
    End Sub

    ''' <summary>The line the item list was opened on: the grid's Enter moves on before an item is picked.</summary>
    Private Lov_Row As Integer

    ''' <summary>
    ''' For BOM finished goods with a BOM row set, picking an item on an empty line is refused:
    ''' UD_Id is cleared, focus goes back to TxtItemName and the list stays closed. Other types
    ''' clear Lov_From_TextBox so the pick is treated as coming from the grid.
    ''' </summary>
    Private Sub Bp_Item_Selected(sender As Object, ByVal Allow_Empty_Data As Boolean)
        If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Bom_Finished_Goods Then
            If Val(Bom_Currentrow) >= 0 Then
                If Bp_Item.Item("Name", Bp_Item.CurrentRow.Index).Value = "" Then
                    Bp_Confirm("<SIZE=10>Finished Goods Manual selection not allowed</SIZE>",
                               "BOM Finished Goods",
                               MessageBoxIcon.Information)
                    Bp_Item.Item("UD_Id", Bp_Item.CurrentRow.Index).Value = "" ''RESET THE NONE VALUE TO BLANK.
                    TxtItemName.Focus()
                    Exit Sub
                End If
            End If
        Else
            Lov_From_TextBox = False
        End If
        Lov_Row = Bp_Item.CurrentCell.RowIndex
        Show_Item_Lov(sender, Allow_Empty_Data)
    End Sub

    Private Sub Bp_Batch_Selected(sender As Object)
        Show_Batch(sender)
    End Sub

    ''' <summary>
    ''' Only for BOM finished goods: entering a row that has a nonzero Sno and Code loads the issued
    ''' ingredients for that Code and RefNo. The check on the first column's name skips rows while
    ''' the grid has no columns defined.
    ''' </summary>
    Private Sub Bp_Item_RowEnter(sender As Object, e As DataGridViewCellEventArgs)
        If Prop_Tran_Type = ClsTransaction.Transaction.Nt_Bom_Finished_Goods Then
            With CType(sender, Bp_dataGridView)
                If Not .Columns(0).Name = "" Then
                    If Not Val(.Item("Sno", e.RowIndex).Value) = 0 And Val(.Item("Code", e.RowIndex).Value) Then
                        Fill_Issued_Ingredients_Data(Val(.Item("Code", e.RowIndex).Value), Val(.Item("RefNo", e.RowIndex).Value), True, e.RowIndex)
                    End If
                End If
            End With
        End If
    End Sub

End Class
