' Runs the offer entry screen: it loads its pick lists from master tables, turns typed names into
' codes, gathers buy and get lines into list grids, and saves the whole offer in one database
' transaction. The Fill_ methods load the combos and checked lists, and Prop_Offer_Type picks
' their defaults. The input events then resolve products through Find_Product, and Add_List_Row
' copies each line's captions and codes into Dgv_Buy or Dgv_Get. The save key runs UpdateData,
' which writes the head and then each section in a fixed order, and ClearAll resets the screen
' only after a successful save. The grids are read and written through the FlexBuy_, FlexVar_ and
' FlexHH_ column indexes.
Imports ZendeNo
Partial Public Class FrmOffers

#Region "Lists"
    ''' <summary>Items for the product look-up (buy code 0).</summary>
    Private Dt_Offer_Product As New DataTable
    ''' <summary>Look-up table, code and name column per buy code 1 to 5 (the category ids of Mast_Offer_Sub_Product).</summary>
    Private ReadOnly Offer_Category_Table As String(,) = {{"Mast_Category_Major", "Maj_Code", "Maj_Name"}, {"Mast_Category_Minor", "Min_Code", "Min_Name"}, {"Mast_Category_Inter", "Int_Code", "Int_Name"}, {"Mast_Mfr", "Mfr_Code", "Mfr_Name"}, {"Mast_Brand", "Brand_Code", "Brand_Name"}}

    ''' <summary>
    ''' Loads every item code and name, sorted by name, into the in-memory table that Find_Product
    ''' searches for buy code 0, then resets the inputs.
    ''' </summary>
    Private Sub Fill_Product_Master()
        Try
            Dt_Offer_Product = New DataTable
            ' Drops any earlier Offer_Product table from the shared dataset so the fill below is
            ' stored again under the same name.
            Con.Remove_DataTable("Offer_Product", False)
            Con.Fill_DataSet("Select Item_Code, Item_Name from Mast_Item order by Item_Name", "Offer_Product")
            Dt_Offer_Product = Con.Con_DataSet.Tables("Offer_Product")
            ClearAll()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Product_Master", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>Fills a combo with Code / Name rows of a master table, first row selected.</summary>
    Private Sub Fill_Combo_Master(Cmb As ComboBox, Sql As String)
        Try
            Fill_Combo_ItemData(Cmb, Sql)
            ' With an empty master table the combo is left with no selection, so Combo_Code reads
            ' 0 for it.
            If Cmb.Items.Count > 0 Then Cmb.SelectedIndex = 0
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Combo_Master", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>Buy / get codes: 0 product, 1 to 5 the category ids, 6 variant.</summary>
    Private Sub Fill_Offer_Buy(Cmb As ComboBox)
        Cmb.Items.Clear()
        ' Each entry is "code|name"; for example "4|Mfr" becomes an item with text "Mfr" and id
        ' "4". Because the list is in code order, each item's index equals its code.
        For Each Itm As String In {"0|Product", "1|Major", "2|Minor", "3|Inter", "4|Mfr", "5|Brand", "6|Variant"}
            Cmb.Items.Add(New ItemData(Itm.Split("|")(1), Itm.Split("|")(0)))
        Next
        Cmb.SelectedIndex = 0
        ' Category offers start on Major (code 1) and variant offers on Variant (code 6); every
        ' other type stays on Product (code 0).
        If Prop_Offer_Type = Enum_Offer_Type.OT_Category Then Cmb.SelectedIndex = 1
        If Prop_Offer_Type = Enum_Offer_Type.OT_Variant Then Cmb.SelectedIndex = 6
    End Sub
    Private Sub Fill_Offer_On()
        Fill_Combo_Master(Cmb_Offer_On, "Select Moo_Code, Moo_Name from Mast_Offer_On order by Moo_Code")
    End Sub
    Private Sub Fill_Offer_Operator()
        Fill_Combo_Master(Cmb_Operator, "Select Mop_Code, Mop_Name from Mast_Offer_Operator order by Mop_Code")
    End Sub
    ''' <summary>
    ''' Uses the same Mast_Offer_Operator list as Cmb_Operator, but for the bill section.
    ''' </summary>
    Private Sub Fill_Offer_Bill_Operator()
        Fill_Combo_Master(Cmb_Bill_Operator, "Select Mop_Code, Mop_Name from Mast_Offer_Operator order by Mop_Code")
    End Sub
    Private Sub Fill_Offer_Type()
        Fill_Combo_Master(Cmb_Offer_Type, "Select MoT_Code, MoT_Name from Mast_Offer_Type order by MoT_Code")
    End Sub
    Private Sub Fill_Bill_Offer_Type()
        Fill_Combo_Master(Cmb_Bill_Offer_Type, "Select MoT_Code, MoT_Name from Mast_Offer_Type order by MoT_Code")
    End Sub
    ''' <summary>Extra condition of an issue: 1 none (extra qty saved as 0), 3 on the extra quantity.</summary>
    Private Sub Fill_Offer_Extra()
        Cmb_Offer_Extra.Items.Clear()
        ' The ids 1 and 3 are the extra-condition codes; Obj_SelectedIndexChanged hides the extra
        ' quantity box while code 1 is selected.
        Cmb_Offer_Extra.Items.Add(New ItemData("None", "1"))
        Cmb_Offer_Extra.Items.Add(New ItemData("Qty", "3"))
        Cmb_Offer_Extra.SelectedIndex = 0
    End Sub
    Private Sub Fill_Happy_Days()
        Clb_Happy_Days.Items.Clear()
        For D As Integer = 1 To 7
            ' With Sunday as the first day, D = 1 gives Sunday and D = 7 gives Saturday, and D
            ' itself becomes the day id saved with each happy day.
            Clb_Happy_Days.Items.Add(New ItemData(WeekdayName(D, False, FirstDayOfWeek.Sunday), D))
        Next
    End Sub
    Private Sub Fill_Customer_Type()
        Try
            Clb_Cust_Type.Items.Clear()
            Con.Remove_DataTable("Offer_Cust_Type", False)
            Con.Fill_DataSet("Select Cust_Type_Code, Cust_Type_Name from Mast_Cust_Type order by Cust_Type_Name", "Offer_Cust_Type")
            For Each Dr As DataRow In Con.Con_DataSet.Tables("Offer_Cust_Type").Rows
                ' Column 1 (the name) is the visible text and column 0 (the code) is the item id.
                Clb_Cust_Type.Items.Add(New ItemData(Dr(1).ToString, Dr(0).ToString))
            Next
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Customer_Type", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Returns 0 when nothing is selected; note that 0 is also the Product buy code.
    ''' </summary>
    Private Function Combo_Code(Cmb As ComboBox) As Integer
        If Cmb.SelectedIndex < 0 Then Return 0
        Return Val(Cmb.Items(Cmb.SelectedIndex).itemdata_id)
    End Function
#End Region

#Region "Function keys"
    Private Sub FuncKey_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FuncKey_1.Click, FuncKey_2.Click, FuncKey_3.Click, FuncKey_4.Click, FuncKey_5.Click, FuncKey_6.Click, FuncKey_7.Click, FuncKey_8.Click, FuncKey_9.Click, FuncKey_10.Click, FuncKey_11.Click, FuncKey_12.Click, FuncKey_Type.Click
        Try
            ' The type key only shows the shift state, so it runs no action.
            If sender.name = "FuncKey_Type" Then Exit Sub
            ' The key number comes from the button name, so "FuncKey_7" gives 7; it is then mapped
            ' to this screen's program code, and 0 means no program is bound to the key.
            Dim KeyValue As Integer = Get_Function_Prg_Code(GrpFuncKey, Val(Replace(sender.name, "FuncKey_", "")), ScreenCode)
            If KeyValue <> 0 Then FunctionKey_Action(functkeypost, KeyValue)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FuncKey_Click", ex)
        End Try
    End Sub
    ''' <summary>Program codes of screen 69 (Nt_Offer_Master): 691 save, 692 clear, 693 exit.</summary>
    Private Sub FunctionKey_Action(ByVal shiftvalue As Object, ByVal keyvalue As Object)
        Try
            ' After a shifted key is used, its caption is cleared, and the Finally block sets the
            ' key set back to 0.
            If shiftvalue <> 0 Then FuncKey_Type.Text = ""
            Select Case keyvalue
                Case 691
                    ' The screen is cleared only after a successful save, so a failed save leaves
                    ' the inputs in place to be corrected.
                    If UpdateData() Then ClearAll()
                Case 692
                    ClearAll()
                Case 693
                    ExitScreen(False)
                    ' The Finally block still runs after this Exit Sub.
                    Exit Sub
            End Select
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FunctionKey_Action", ex)
        Finally
            If shiftvalue <> 0 Then Set_Function_Key(GrpFuncKey, ScreenCode, 0)
        End Try
    End Sub
    Private Sub ExitScreen(Optional ByVal Confirmed As Boolean = False)
        If Confirmed = False Then
            ' Passing Confirmed = True skips this question.
            If Bp_Confirm("Do you want to exit ?", "Exit Screen", MessageBoxIcon.Question, 2, "&Yes", "&No") = MsgBoxResult.No Then Exit Sub
        End If
        Me.Close()
    End Sub
    Private Sub ClearAll()
        Try
            ' Every save adds a new offer, because UpdateData always takes a fresh code.
            ActionType = "Add"
            Txt_Offer_Code.Text = "" : Txt_Offer_Name.Text = ""
            For Each Chk As CheckBox In New CheckBox() {Chk_Period, Chk_Happy_Days, Chk_Happy_Hours, Chk_Cust_Type, Chk_is_NewCust, Chk_Token, Chk_Flyer}
                Chk.Checked = False
            Next
            Chk_Multiples.Checked = True : Chk_Status.Checked = True : Chk_Confirm.Checked = True
            For Each Txt As ZendeNo.Bp_TextBox In New ZendeNo.Bp_TextBox() {Txt_Bill_From_Value, Txt_Bill_To_Value, Txt_Bill_Notify_Value, Txt_Bill_Value, Txt_Buy_From_Qty, Txt_Buy_To_Qty, Txt_Get_Qty, Txt_Get_Extra_Qty}
                Txt.Text = ""
            Next
            ' Variant offers keep their product boxes as they are.
            If Prop_Offer_Type <> Enum_Offer_Type.OT_Variant Then
                Txt_Buy_Prod_Code.Text = "" : Txt_Buy_Prod_Name.Text = "" : Txt_Get_Prod_Code.Text = "" : Txt_Get_Prod_Name.Text = ""
            End If
            For I As Integer = 0 To Clb_Happy_Days.Items.Count - 1 : Clb_Happy_Days.SetItemChecked(I, False) : Next
            For I As Integer = 0 To Clb_Cust_Type.Items.Count - 1 : Clb_Cust_Type.SetItemChecked(I, False) : Next
            ' Setting RowCount to 0 empties both list grids.
            Dgv_Buy.RowCount = 0 : Dgv_Get.RowCount = 0
            Dgv_Variant.Rows.Clear()
            ' Row 0 gets serial 1, so the first tag line starts already numbered.
            Dgv_Variant.Item(FlexVar_Sno, 0).Value = 1
            ' Happy hour rows are kept; only their From and To times are blanked.
            For I As Integer = 0 To Dgv_Happy_Hours.RowCount - 1
                Dgv_Happy_Hours.Item(FlexHH_From_Time, I).Value = "" : Dgv_Happy_Hours.Item(FlexHH_To_Time, I).Value = ""
            Next
            ' Removes the flyer pictures and resets the picture count kept in the label's Tag.
            Pan_Image.Controls.Clear() : Lbl_Flyer.Tag = ""
            If Txt_Offer_Name.CanFocus Then Txt_Offer_Name.Focus()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "ClearAll", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

#Region "Save"
    ''' <summary>Writes the offer head and every section (the Insert_ functions of FrmOffers.Insert_Offer_Mast_Sections.vb) in one transaction.</summary>
    Private Function UpdateData() As Boolean
        Dim Str_Error As String
        ' A blank or space-only name stops the save before any database work.
        If Trim(Txt_Offer_Name.Text) = "" Then
            Bp_Confirm("Enter the offer name", "Offer", MessageBoxIcon.Information)
            Return False
        End If
        ' Bill offers carry no list lines; every other type needs at least one row in Dgv_Buy.
        If Prop_Offer_Type <> Enum_Offer_Type.OT_Bill And Dgv_Buy.RowCount = 0 Then
            Bp_Confirm("Add at least one offer to the list", "Offer", MessageBoxIcon.Information)
            Return False
        End If
        Try
            ' The transaction starts before the next code is read, so reading the code and all the
            ' inserts share one unit of work.
            Con.Open()
            Con.BeginTransaction()
            ' The new code is the current maximum plus one, or 1 on an empty table (isnull turns
            ' it into 0 + 1); with a highest code of 12 the new offer gets 13.
            Dim Code As Long = Val(Con.GetValue("Select isnull(max(Off_Head_Code), 0) + 1 from Mast_Offer_Head") & "")
            Dim Offer_Mast As New Cls_Mast_Offers
            With Offer_Mast
                .Offer_Head_Code = Code
                .Offer_Head_Name = Txt_Offer_Name.Text
                .Offer_Head_Family_Code = Prop_Offer_Type
                .Offer_Head_Allow_Extant = IIf(Chk_Multiples.Checked, 1, 0)
                .Offer_Head_Status = IIf(Chk_Status.Checked, 1, 0)
                .Offer_Head_Confirm = IIf(Chk_Confirm.Checked, 1, 0)
                .Offer_Head_Period = IIf(Chk_Period.Checked, 1, 0)
                ' Both dates are written even when the period option is unchecked.
                .Offer_Head_From_Date = Dtp_From_Date.Value.Date
                .Offer_Head_To_Date = Dtp_To_Date.Value.Date
                .Offer_Head_Happy_Days = IIf(Chk_Happy_Days.Checked, 1, 0)
                .Offer_Head_Happy_Hours = IIf(Chk_Happy_Hours.Checked, 1, 0)
                .Offer_Head_Customer_Type = IIf(Chk_Cust_Type.Checked, 1, 0)
                .Offer_Head_is_NewCustomer = IIf(Chk_is_NewCust.Checked, 1, 0)
                .Offer_Head_Token = IIf(Chk_Token.Checked, 1, 0)
                .Offer_Head_Flyer = IIf(Chk_Flyer.Checked, 1, 0)
                Str_Error = .Insert_Offer_Mast_Header(Con)
                ' Once the head is written without error, all seven days are stored when happy
                ' days are on, each with status 1 if ticked and 0 if not.
                If Str_Error = String.Empty And Chk_Happy_Days.Checked Then
                    For I As Integer = 0 To Clb_Happy_Days.Items.Count - 1
                        .Offer_HD_Offer_Code = Code
                        .Offer_HD_Days_Id = Val(Clb_Happy_Days.Items(I).itemdata_id)
                        .Offer_HD_Days = Clb_Happy_Days.Items(I).ToString
                        .Offer_HD_Status = IIf(Clb_Happy_Days.GetItemChecked(I), 1, 0)
                        Str_Error = .Insert_Offer_Mast_Happy_Days(Con)
                        If Str_Error <> String.Empty Then Exit For
                    Next
                End If
            End With
            ' Each section runs only while no earlier step has returned an error, so the first
            ' error stops the rest of the chain.
            If Str_Error = String.Empty Then Str_Error = Insert_Offer_Mast_Happy_Hours(Offer_Mast, Code)
            If Str_Error = String.Empty Then Str_Error = Insert_Offer_Mast_Cust_Type(Offer_Mast, Code)
            If Str_Error = String.Empty Then Str_Error = Insert_Offer_Mast_Image(Offer_Mast, Code)
            If Str_Error = String.Empty Then Str_Error = Insert_Offer_Mast_Bill(Offer_Mast, Code)
            If Str_Error = String.Empty Then Str_Error = Insert_Offer_Mast_Product(Offer_Mast, Code)
            If Str_Error = String.Empty Then Str_Error = Insert_Offer_Mast_Sub_Product(Offer_Mast, Code)
            If Str_Error = String.Empty Then Str_Error = Insert_Offer_Mast_Bill_Issue(Offer_Mast, Code)
            If Str_Error = String.Empty Then Str_Error = Insert_Offer_Mast_Issue(Offer_Mast, Code)
            If Str_Error = String.Empty Then Str_Error = Insert_Offer_Mast_Sub_Issue(Offer_Mast, Code)
            ' Turning the error text into an exception sends control to the rollback, which also
            ' undoes the head already written.
            If Str_Error <> String.Empty Then Throw New Exception(Str_Error)
            Con.CommitTransaction()
            Con.Close()
            Show_RefNo("Offer : " & Txt_Offer_Name.Text & " saved", "")
            Return True
        Catch ex As Exception
            ' Any failure, whether from an insert or from reading the code, rolls back everything
            ' and returns False, so the inputs stay on screen.
            Con.RollBack()
            Con.Close()
            ShowErrorMsg(Me.Name, "UpdateData", ex, "", MsgBoxStyle.Critical)
            Return False
        End Try
    End Function
#End Region

#Region "Control events"
    Private Sub Obj_GotFocus(sender As Object, e As EventArgs)
        ' Highlights the focused control with the user's text background colour; Obj_LostFocus
        ' makes it transparent again.
        sender.BackColor = UserColourTextBackColor
    End Sub
    Private Sub Obj_LostFocus(sender As Object, e As EventArgs)
        sender.BackColor = Color.Transparent
    End Sub
    Private Sub Obj_KeyDown(sender As Object, e As KeyEventArgs)
        Try
            ' Delete in either list grid removes the current row and renumbers the rest. Handled
            ' stops the grid's own Delete handling.
            If (sender Is Dgv_Buy Or sender Is Dgv_Get) And e.KeyCode = Keys.Delete Then
                If sender.CurrentRow IsNot Nothing Then sender.Rows.RemoveAt(sender.CurrentRow.Index)
                Renumber_List(sender)
                e.Handled = True
            ElseIf e.KeyCode = Keys.Enter And Not TypeOf sender Is DataGridView Then
                If sender Is Txt_Buy_Prod_Name Then Find_Product(Cmb_Offer_Buy, Txt_Buy_Prod_Name, Txt_Buy_Prod_Code)
                If sender Is Txt_Get_Prod_Name Then Find_Product(Cmb_Offer_Get, Txt_Get_Prod_Name, Txt_Get_Prod_Code)
                Me.SelectNextControl(sender, True, True, True, True)
                e.SuppressKeyPress = True
                e.Handled = True
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Obj_KeyDown", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>Finds the first item, category, manufacturer or brand whose name starts with the text.</summary>
    Private Sub Find_Product(Cmb As ComboBox, Txt_Name As ZendeNo.Bp_TextBox, Txt_Code As ZendeNo.Bp_TextBox)
        Dim Buy_Code As Integer = Combo_Code(Cmb)
        ' Variant lines (code 6) have no name look-up here, and blank text is ignored.
        If Buy_Code = 6 Or Trim(Txt_Name.Text) = "" Then Exit Sub
        If Buy_Code = 0 Then
            ' A prefix match on the in-memory item table; single quotes are doubled for the filter
            ' syntax, and the first match is the first by name because the table was loaded in
            ' name order.
            Dim Rows() As DataRow = Dt_Offer_Product.Select("Item_Name like '" & Replace(Trim(Txt_Name.Text), "'", "''") & "%'")
            ' The name is set before the code on purpose: setting the name of the focused box
            ' fires Obj_TextChanged, which blanks the code. On no match both boxes stay as they
            ' were.
            If Rows.Length > 0 Then Txt_Name.Text = Rows(0)("Item_Name") & "" : Txt_Code.Text = Rows(0)("Item_Code") & ""
        Else
            ' Buy codes 1 to 5 map to rows 0 to 4 of Offer_Category_Table; for example, code 4
            ' gives row 3, which is Mast_Mfr with Mfr_Code and Mfr_Name.
            Dim I As Integer = Buy_Code - 1
            Dim Dt As New DataTable
            Con.Remove_DataTable("Offer_Category", False)
            ' Table and column names come only from the fixed array, while the typed text goes in
            ' as parameter @P0 with "%" appended, ordered by name.
            Con.Fill_DataSet_Params("Select " & Offer_Category_Table(I, 1) & ", " & Offer_Category_Table(I, 2) & " from " & Offer_Category_Table(I, 0) & " where " & Offer_Category_Table(I, 2) & " like @P0 order by " & Offer_Category_Table(I, 2), "Offer_Category", Trim(Txt_Name.Text) & "%")
            Dt = Con.Con_DataSet.Tables("Offer_Category")
            If Dt.Rows.Count > 0 Then Txt_Name.Text = Dt.Rows(0)(1) & "" : Txt_Code.Text = Dt.Rows(0)(0) & ""
        End If
        ' Typing has already blanked the code box, so an unmatched name leaves the code at 0 and
        ' shows this message.
        If Val(Txt_Code.Text) = 0 Then Bp_Confirm("Not found", "Offer", MessageBoxIcon.Information)
    End Sub
    Private Sub Obj_TextChanged(sender As Object, e As EventArgs)
        ' The code is cleared only while the user types in the focused box, so a stale code can
        ' never pair with a new name. Text set from a grid double click, where the grid holds
        ' focus, keeps the code.
        If sender Is Txt_Buy_Prod_Name And Txt_Buy_Prod_Name.Focused Then Txt_Buy_Prod_Code.Text = ""
        If sender Is Txt_Get_Prod_Name And Txt_Get_Prod_Name.Focused Then Txt_Get_Prod_Code.Text = ""
    End Sub
    Private Sub Obj_SelectedIndexChanged(sender As Object, e As EventArgs)
        ' When the user changes the buy or get kind, the product boxes are cleared, because the
        ' code belongs to another table. Changes made in code, such as the copy in Add_List_Row on
        ' a disabled combo, clear nothing.
        If sender Is Cmb_Offer_Buy And Cmb_Offer_Buy.Focused Then Txt_Buy_Prod_Code.Text = "" : Txt_Buy_Prod_Name.Text = ""
        If sender Is Cmb_Offer_Get And Cmb_Offer_Get.Focused Then Txt_Get_Prod_Code.Text = "" : Txt_Get_Prod_Name.Text = ""
        ' A To quantity is asked for only with a range operator; the extra qty only with the Qty condition.
        If sender Is Cmb_Operator Then Txt_Buy_To_Qty.Visible = Cmb_Operator.SelectedIndex > 0
        If sender Is Cmb_Offer_Extra Then Txt_Get_Extra_Qty.Visible = Combo_Code(Cmb_Offer_Extra) <> 1
    End Sub
    ''' <summary>The option check boxes show their detail controls (which share one place) and their labels toggle them.</summary>
    Private Sub Obj_CheckStateChanged(sender As Object, e As EventArgs)
        ' Maps each option check box to the detail controls it shows.
        Dim Details As New Dictionary(Of Object, Control()) From {{Chk_Period, New Control() {Lbl_From_Date, Dtp_From_Date, Lbl_To_Date, Dtp_To_Date}},
            {Chk_Happy_Days, New Control() {Clb_Happy_Days}}, {Chk_Happy_Hours, New Control() {Dgv_Happy_Hours}}, {Chk_Cust_Type, New Control() {Clb_Cust_Type}}}
        If Not Details.ContainsKey(sender) Then Exit Sub
        ' The sender's controls follow its checked state and come to the front; while it is
        ' checked, every other group's controls are hidden because they share the same place. For
        ' example, checking Happy Days hides the dates, the hours grid and the customer type list,
        ' but unchecking it shows none of them again.
        For Each Kv In Details
            For Each Ctl As Control In Kv.Value
                If Kv.Key Is sender Then
                    Ctl.Visible = sender.Checked : Ctl.BringToFront()
                ElseIf sender.Checked Then
                    Ctl.Visible = False
                End If
            Next
        Next
    End Sub
    ''' <summary>Print Flyer: picks a flyer picture into Pan_Image; Lbl_Flyer.Tag counts them.</summary>
    Private Sub Obj_CheckedChanged(sender As Object, e As EventArgs)
        ' Only a tick made by the user on the focused box opens the picker; unticking, or
        ' ClearAll's reset, does nothing here.
        If Not Chk_Flyer.Checked Or Not Chk_Flyer.Focused Then Exit Sub
        Using Dlg As New OpenFileDialog
            Dlg.Filter = "Images|*.jpg;*.jpeg;*.png;*.bmp"
            If Dlg.ShowDialog = DialogResult.OK Then
                Dim Pic As New PictureBox
                Pic.Image = Image.FromFile(Dlg.FileName)
                Pan_Image.Controls.Add(Pic)
                ' The Tag holds how many pictures the panel now has, so a second picked flyer sets
                ' it to 2.
                Lbl_Flyer.Tag = Pan_Image.Controls.Count
            End If
        End Using
    End Sub
    Private Sub Obj_Click(sender As Object, e As EventArgs)
        Try
            Select Case sender.Name
                Case "Lbl_Period" : Chk_Period.Checked = Not Chk_Period.Checked
                Case "Lbl_Happy_Days" : Chk_Happy_Days.Checked = Not Chk_Happy_Days.Checked
                Case "Lbl_Happy_Hours" : Chk_Happy_Hours.Checked = Not Chk_Happy_Hours.Checked
                Case "Lbl_Cust_Type" : Chk_Cust_Type.Checked = Not Chk_Cust_Type.Checked
                Case "Lbl_is_NewCust" : Chk_is_NewCust.Checked = Not Chk_is_NewCust.Checked
                Case "Btn_Buy_Next"
                    ' Adds a line with only the buy side filled.
                    Add_List_Row(Dgv_Buy, True, False)
                Case "Btn_get_Next"
                    ' Customized offers list the get side apart; the other types keep buy and get on one row.
                    If Prop_Offer_Type = Enum_Offer_Type.OT_Customized Then Add_List_Row(Dgv_Get, False, True) Else Add_List_Row(Dgv_Buy, True, True)
            End Select
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Obj_Click", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>Adds the buy and / or get inputs as one row of a list grid.</summary>
    Private Sub Add_List_Row(Dgv As Bp_Dgv, With_Buy As Boolean, With_Get As Boolean)
        ' A buy product code is required, except on customized offers whose buy kind is Product
        ' (code 0).
        If With_Buy And Val(Txt_Buy_Prod_Code.Text) = 0 And Not (Prop_Offer_Type = Enum_Offer_Type.OT_Customized And Combo_Code(Cmb_Offer_Buy) = 0) Then
            Bp_Confirm("Select the buy product", "Offer", MessageBoxIcon.Information) : Exit Sub
        End If
        ' Raising RowCount by one appends the row; R is its index and its serial is R + 1.
        Dim R As Integer = Dgv.RowCount
        Dgv.RowCount = R + 1
        Dgv.Item(FlexBuy_Sno, R).Value = R + 1
        If With_Buy Then
            Dgv.Item(FlexBuy_Buy_Lbl, R).Value = Cmb_Offer_Buy.Text
            Dgv.Item(FlexBuy_Buy_Product, R).Value = Txt_Buy_Prod_Name.Text
            Dgv.Item(FlexBuy_Buy_Offer_On, R).Value = Cmb_Offer_On.Text
            Dgv.Item(FlexBuy_Buy_Operator, R).Value = Cmb_Operator.Text
            Dgv.Item(FlexBuy_Buy_From_Qty, R).Value = Val(Txt_Buy_From_Qty.Text)
            Dgv.Item(FlexBuy_Buy_To_Qty, R).Value = Val(Txt_Buy_To_Qty.Text)
            ' The code columns carry the ids behind the captions written just above.
            Dgv.Item(FlexBuy_Buy_Code, R).Value = Combo_Code(Cmb_Offer_Buy)
            Dgv.Item(FlexBuy_Buy_Prod_Code, R).Value = Val(Txt_Buy_Prod_Code.Text)
            Dgv.Item(FlexBuy_Buy_Offer_On_Code, R).Value = Combo_Code(Cmb_Offer_On)
            Dgv.Item(FlexBuy_Buy_Operator_code, R).Value = Combo_Code(Cmb_Operator)
        End If
        If With_Get Then
            ' Product and category offers give the reward on the bought item itself.
            If Not Cmb_Offer_Get.Enabled Then
                ' A disabled combo cannot hold focus, so setting its SelectedIndex here does not
                ' blank the product boxes just copied.
                Txt_Get_Prod_Code.Text = Txt_Buy_Prod_Code.Text : Txt_Get_Prod_Name.Text = Txt_Buy_Prod_Name.Text
                Cmb_Offer_Get.SelectedIndex = Cmb_Offer_Buy.SelectedIndex
            End If
            Dgv.Item(FlexBuy_Get_Lbl, R).Value = Cmb_Offer_Get.Text
            Dgv.Item(FlexBuy_Get_Product, R).Value = Txt_Get_Prod_Name.Text
            Dgv.Item(FlexBuy_Get_Extra, R).Value = Cmb_Offer_Extra.Text
            ' The extra quantity is stored even while its box is hidden.
            Dgv.Item(FlexBuy_Get_Extra_Qty, R).Value = Val(Txt_Get_Extra_Qty.Text)
            Dgv.Item(FlexBuy_Get_Offer_Type, R).Value = Cmb_Offer_Type.Text
            Dgv.Item(FlexBuy_Get_Qty, R).Value = Val(Txt_Get_Qty.Text)
            Dgv.Item(FlexBuy_Get_Code, R).Value = Combo_Code(Cmb_Offer_Get)
            Dgv.Item(FlexBuy_Get_Prod_Code, R).Value = Val(Txt_Get_Prod_Code.Text)
            Dgv.Item(FlexBuy_Get_Offer_Type_code, R).Value = Combo_Code(Cmb_Offer_Type)
            Dgv.Item(FlexBuy_Get_Offer_Extra_Code, R).Value = Combo_Code(Cmb_Offer_Extra)
        End If
    End Sub
    Private Sub Renumber_List(Dgv As DataGridView)
        ' Both list grids use the FlexBuy_Sno column, numbered from 1 in row order.
        For I As Integer = 0 To Dgv.RowCount - 1 : Dgv.Item(FlexBuy_Sno, I).Value = I + 1 : Next
    End Sub
    ''' <summary>Double click takes a list row back into the inputs to be changed and added again.</summary>
    Private Sub Obj_DoubleClick(sender As Object, e As EventArgs)
        Try
            Dim Dgv As DataGridView = sender
            If Dgv.CurrentRow Is Nothing Then Exit Sub
            Dim R As Integer = Dgv.CurrentRow.Index
            ' On customized offers, a row from the buy grid fills only the buy inputs and a row
            ' from the get grid only the get inputs; other types keep both sides on one row and
            ' fill both. The combo choices stay as they are now.
            If Dgv Is Dgv_Buy Or Prop_Offer_Type <> Enum_Offer_Type.OT_Customized Then
                Txt_Buy_Prod_Name.Text = Dgv.Item(FlexBuy_Buy_Product, R).Value & ""
                Txt_Buy_Prod_Code.Text = Dgv.Item(FlexBuy_Buy_Prod_Code, R).Value & ""
                Txt_Buy_From_Qty.Text = Dgv.Item(FlexBuy_Buy_From_Qty, R).Value & ""
                Txt_Buy_To_Qty.Text = Dgv.Item(FlexBuy_Buy_To_Qty, R).Value & ""
            End If
            If Dgv Is Dgv_Get Or Prop_Offer_Type <> Enum_Offer_Type.OT_Customized Then
                Txt_Get_Prod_Name.Text = Dgv.Item(FlexBuy_Get_Product, R).Value & ""
                Txt_Get_Prod_Code.Text = Dgv.Item(FlexBuy_Get_Prod_Code, R).Value & ""
                Txt_Get_Qty.Text = Dgv.Item(FlexBuy_Get_Qty, R).Value & ""
                Txt_Get_Extra_Qty.Text = Dgv.Item(FlexBuy_Get_Extra_Qty, R).Value & ""
            End If
            ' The row is removed, so adding it again does not duplicate the line.
            Dgv.Rows.RemoveAt(R)
            Renumber_List(Dgv)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Obj_DoubleClick", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>A tag already listed in another row is refused.</summary>
    Private Sub Obj_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs)
        ' Only the tag column is checked, and a blank tag is allowed.
        If e.ColumnIndex <> FlexVar_Tag_No OrElse Trim(e.FormattedValue & "") = "" Then Exit Sub
        For Rw As Integer = 0 To Dgv_Variant.RowCount - 1
            ' The compare is trimmed and case-insensitive and skips the row being edited, so "ab12
            ' " in one row clashes with "AB12" in another.
            If Rw <> e.RowIndex AndAlso Trim(Dgv_Variant.Item(FlexVar_Tag_No, Rw).Value & "").ToUpper = Trim(e.FormattedValue & "").ToUpper Then
                Bp_Confirm("Tag already in the list", "Offer", MessageBoxIcon.Information)
                ' Cancel keeps the cell in edit mode until the tag is changed.
                e.Cancel = True
                Exit Sub
            End If
        Next
    End Sub
    ''' <summary>Fills a variant row from its tag (Var_Id): batch, stock, selling, net cost and the variant names.</summary>
    Private Sub Obj_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs)
        ' A tag typed into the new-row line is only committed once CellEndEdit returns (Mono), so
        ' the row is filled after it.
        If e.ColumnIndex = FlexVar_Tag_No Then Me.BeginInvoke(New Action(Of Integer)(AddressOf Fill_Variant_Row), e.RowIndex)
    End Sub
    Private Sub Fill_Variant_Row(Rw As Integer)
        Try
            ' Stock, selling and cost default to 0 through isnull, and each loop pass adds one
            ' subquery for a variant name.
            Dim Sql As String = "Select Var_BatchSum_Code, isnull(BatchDtl_Cur_Stock, 0), isnull(Batch_Selling, 0), isnull(BatchDtl_Pur_Cost, 0)"
            For Each V As String In {"Brand", "Style", "Design", "Colour", "Size"}
                Sql &= ", (Select VarTypeDtl_Name from Mast_Variant_Type_Dtl where VarTypeDtl_Code = Var_" & V & "_Code)"
            Next
            Sql &= " from Mast_Item_Variant_Dtl left join Mast_Item_Batch on Batch_Code = Var_BatchSum_Code left join Mast_Item_Batch_Dtl on BatchDtl_Code = Var_Batchdtl_Code where Var_Id = @P0"
            Con.Remove_DataTable("Offer_Variant", False)
            ' The trimmed tag is matched against Var_Id as parameter @P0.
            Con.Fill_DataSet_Params(Sql, "Offer_Variant", Trim(Dgv_Variant.Item(FlexVar_Tag_No, Rw).Value & ""))
            Dim Dt As DataTable = Con.Con_DataSet.Tables("Offer_Variant")
            ' Query column C goes into grid column Cols(C), so this order must match the select
            ' list: the batch code, the three amounts, then the five names.
            Dim Cols() As Integer = {FlexVar_Batch_Code, FlexVar_Stock, FlexVar_Selling, FlexVar_Netcost, FlexVar_Var_Brand, FlexVar_Var_Style, FlexVar_Var_Design, FlexVar_Var_Colour, FlexVar_Var_Size}
            For C As Integer = 0 To Cols.Length - 1
                ' When the tag is not found, all nine cells are blanked, so values from an earlier
                ' tag do not stay behind.
                Dgv_Variant.Item(Cols(C), Rw).Value = If(Dt.Rows.Count > 0, Dt.Rows(0)(C) & "", "")
            Next
            Dgv_Variant.Item(FlexVar_Sno, Rw).Value = Rw + 1
            ' The message is skipped when the tag was erased, since an empty row is not an error.
            If Dt.Rows.Count = 0 And Trim(Dgv_Variant.Item(FlexVar_Tag_No, Rw).Value & "") <> "" Then Bp_Confirm("Tag not found", "Offer", MessageBoxIcon.Information)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Variant_Row", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

End Class
