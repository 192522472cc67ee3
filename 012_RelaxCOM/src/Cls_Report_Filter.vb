' Builds a report filter panel that loads one master list from the database into a searchable
' combo box and lets the user collect several picks into a checked list. Setting Filter_Type runs
' the query and binds the combo. Pressing Enter in the combo adds the chosen entry to the checked
' list or toggles its check. Each check change rebuilds the red summary label. Get_Selected turns
' the checked ids into SQL text. Reset_Size switches between a tall layout with the list showing
' and a one-row layout with only the summary, driven by Expand_Mode, clicks on the panel and
' clicks on Lbl_Resize.
Imports System.Drawing.Drawing2D
Imports Bp_Panel

Public Class Cls_Report_Filter
    Inherits Bp_Panel.Bp_Panel

    ' this one for report filter

    Private Prop_Filt_Type As Report_Filter_Type

    Private Lbl_Filter As New Label
    Private Cmb_Filter As New ComboBox
    Private Clb_Filter As New CheckedListBox
    Private Btn_Filter As New Button
    Private Lbl_Data As New Label           ' for displaying data selected by user
    Private Lbl_Resize As New Label       ' when user click on this label, it will trigger the event to resize the Clb_Filter and the button

    ''' <summary>
    ''' Display column, value column, sort column and data table name for the current filter type.
    ''' Fill_Filter_Data sets all four in each branch, then uses them to fill and bind the combo.
    ''' </summary>
    Private Prop_Cmb_Disp_Memb As String = ""
    Private Prop_Cmb_Value_Memb As String = ""
    Private Prop_Cmb_Order_By As String = ""
    Private Prop_Cmb_Table_Name As String = ""
    ''' <summary>
    ''' True after Reset_Size has laid out the tall layout with the list visible, False after the
    ''' one-row layout. Reset_Size flips it on every call.
    ''' </summary>
    Private Prop_Expand_Mode As Boolean = False
    ''' <summary>
    ''' Stays 0 until the first Reset_Size call, which stores the panel's client width then. Later
    ''' calls reuse that stored width to right-align the button and the resize label, even if the
    ''' panel has since been resized.
    ''' </summary>
    Private MyScreenWidth As Integer = 0

    ''' <summary>
    ''' Chooses which master table Fill_Filter_Data queries. No member is 0, so a new panel's
    ''' Prop_Filt_Type matches none of the branches until Filter_Type is set.
    ''' </summary>
    Enum Report_Filter_Type
        Floor = 1
        Mfr = 2
        Brand = 3
        Major = 4
        Minor = 5
        Inter = 6
        Distributor = 7
        Product_Type = 8
        Branch = 9
    End Enum

    Public Sub New()
        Name = "Cls_Report_Filter"

        ' BackColour1, BackColour2 and GradientMode come from the Bp_Panel base and give a
        ' horizontal fade from the back colour to the text back colour.
        BackColor = UserColourBackColor
        BackColour1 = UserColourBackColor
        BackColour2 = UserColourTextBackColor
        GradientMode = LinearGradientMode.Horizontal

        ' assign an event to whoever been clicked
        AddHandler Click, AddressOf Obj_Click

        With Lbl_Filter
            .Parent = Me
            .Name = "Lbl_Filter"
            .Text = ""
            .Font = New Font("Verdana", 8, FontStyle.Bold)
            .TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            .BackColor = Color.Transparent
            .Height = 16
            .Width = 300
            .Top = 10
            .Left = 10
            AddHandler .Click, AddressOf Obj_Click
        End With

        ' Suggest-append completion over the bound list lets the user type part of a name. Enter
        ' is then handled in Obj_KeyDown.
        With Cmb_Filter
            .Parent = Me
            .Name = "Cmb_Filter"
            .Height = 24
            .Width = 300
            .Top = Lbl_Filter.Top + Lbl_Filter.Height
            .Left = Lbl_Filter.Left
            .AutoCompleteSource = AutoCompleteSource.ListItems
            .AutoCompleteMode = AutoCompleteMode.SuggestAppend
            .DropDownStyle = ComboBoxStyle.DropDown
            AddHandler .KeyDown, AddressOf Obj_KeyDown
        End With

        ' This list stacks under the combo. It starts empty and only gets entries through
        ' Obj_KeyDown.
        With Clb_Filter
            .Parent = Me
            .Name = "Clb_Filter"
            .Top = Cmb_Filter.Top + Cmb_Filter.Height
            .Left = Cmb_Filter.Left
            .Height = 240
            .Width = Cmb_Filter.Width
            AddHandler .KeyDown, AddressOf Obj_KeyDown
            AddHandler .ItemCheck, AddressOf Obj_ItemCheck
        End With

        With Btn_Filter
            .Parent = Me
            .Name = "Btn_Filter"
            .Text = "Clear"
            .BackColor = UserColourTextBackColor
            .Top = Clb_Filter.Top + Clb_Filter.Height
            .Left = Clb_Filter.Left
            .Height = 24
            .Width = Cmb_Filter.Width
            .TabStop = False    ' on purpose
            AddHandler .Click, AddressOf Obj_Click
        End With

        With Lbl_Data
            .Parent = Me
            .Name = "Lbl_Data"
            .Text = ""
            .Font = New Font("Verdana", 8, FontStyle.Italic)
            .TextAlign = ContentAlignment.BottomLeft
            .BackColor = Color.Transparent
            .ForeColor = Color.Red
            .Height = 12
            .Width = 300
            .Visible = False
            AddHandler .Click, AddressOf Obj_Click
        End With

        ' The constructor never positions this label. Its place and text are set only when
        ' Reset_Size first runs.
        With Lbl_Resize
            .Parent = Me
            .Name = "Lbl_Resize"
            .Text = "Show Detail"
            .Font = New Font("Verdana", 7, FontStyle.Underline)
            .TextAlign = ContentAlignment.TopLeft
            .BackColor = Color.Transparent
            .Height = Btn_Filter.Height
            .Width = Btn_Filter.Width
            AddHandler .Click, AddressOf Obj_Click
        End With

    End Sub

    ''' <summary>
    ''' Setting the type runs the query at once. The combo is empty until this setter has run.
    ''' </summary>
    Public Property Filter_Type() As Report_Filter_Type
        Get
            Return Prop_Filt_Type
        End Get
        Set(ByVal value As Report_Filter_Type)
            Prop_Filt_Type = value
            Fill_Filter_Data()
        End Set
    End Property

    Public Property Expand_Mode() As Boolean
        Get
            Return Prop_Expand_Mode
        End Get
        Set(ByVal value As Boolean)
            Prop_Expand_Mode = Not value    ' reverse the logic
            Reset_Size()
        End Set
    End Property

    ''' <summary>
    ''' Returns the checked ids as a comma-separated list, such as "3,7".
    ''' </summary>
    Public ReadOnly Property Get_Selected() As String
        ' if user has selected those value in Clb_Filter, then get value using property "checked"
        Get
            Return Get_Checked_Value()
        End Get
    End Property

    ''' <summary>
    ''' Returns one "Field_Name = id" test per checked item, joined with " or ", such as "Brand_Code
    ''' = 3 or Brand_Code = 7".
    ''' </summary>
    Public ReadOnly Property Get_Selected(ByVal Field_Name As String) As String
        ' this property get the selected item and using field_name as the filter
        Get
            Return Get_Checked_Value(Field_Name)
        End Get
    End Property

    ''' <summary>
    ''' Each branch writes a query into the shared Sql variable. The query starts with a union row
    ''' of code 0 and an empty name, so the combo has a blank entry. If Prop_Filt_Type matches no
    ''' branch, Sql and the four Prop_Cmb fields keep their earlier values.
    ''' </summary>
    Private Sub Fill_Filter_Data()
        Dim aDV As New DataView     ' this is temp use for combo ONLY
        Try
            If Prop_Filt_Type = Report_Filter_Type.Floor Then
                Sql = "Select 0 as Floor_Code, '' as Floor_Name"
                Sql += " union all "
                Sql += "Select Floor_Code, Floor_Name from Bpartner..Mast_Floor where Floor_Status = 1"
                Prop_Cmb_Disp_Memb = "Floor_Name"
                Prop_Cmb_Value_Memb = "Floor_Code"
                Prop_Cmb_Order_By = "Floor_Name"
                Prop_Cmb_Table_Name = "Floor_Master_RepFilt"
                Lbl_Filter.Text = "Floor"
            ElseIf Prop_Filt_Type = Report_Filter_Type.Mfr Then
                Sql = "Select 0 as Mfr_Code, '' as Mfr_Name"
                Sql += " union all "
                Sql += "Select Mfr_Code, Mfr_Name from Bpartner..Mast_Mfr where Mfr_Status = 1"
                Prop_Cmb_Disp_Memb = "Mfr_Name"
                Prop_Cmb_Value_Memb = "Mfr_Code"
                Prop_Cmb_Order_By = "Mfr_Name"
                Prop_Cmb_Table_Name = "Mfr_Master_RepFilt"
                Lbl_Filter.Text = "MFR"
            ElseIf Prop_Filt_Type = Report_Filter_Type.Brand Then
                Sql = "Select 0 as Brand_Code, '' as Brand_Name"
                Sql += " union all "
                Sql += "Select Brand_Code, Brand_Name from Bpartner..Mast_Brand where Brand_Status = 1"
                Prop_Cmb_Disp_Memb = "Brand_Name"
                Prop_Cmb_Value_Memb = "Brand_Code"
                Prop_Cmb_Order_By = "Brand_Name"
                Prop_Cmb_Table_Name = "Brand_Master_RepFilt"
                Lbl_Filter.Text = "Brand"
            ElseIf Prop_Filt_Type = Report_Filter_Type.Major Then
                Sql = "Select 0 as Maj_Code, '' as Maj_Name"
                Sql += " union all "
                Sql += "Select Maj_Code, Maj_Name from Bpartner..Mast_Category_Major where Maj_Status = 1"
                Prop_Cmb_Disp_Memb = "Maj_Name"
                Prop_Cmb_Value_Memb = "Maj_Code"
                Prop_Cmb_Order_By = "Maj_Name"
                Prop_Cmb_Table_Name = "Maj_Master_RepFilt"
                Lbl_Filter.Text = "Maj Category"
            ElseIf Prop_Filt_Type = Report_Filter_Type.Minor Then
                Sql = "Select 0 as Min_Code, '' as Min_Name"
                Sql += " union all "
                Sql += "Select Min_Code, Min_Name from Bpartner..Mast_Category_Minor where Min_Status = 1"
                Prop_Cmb_Disp_Memb = "Min_Name"
                Prop_Cmb_Value_Memb = "Min_Code"
                Prop_Cmb_Order_By = "Min_Name"
                Prop_Cmb_Table_Name = "Min_Master_RepFilt"
                Lbl_Filter.Text = "Min Category"
            ElseIf Prop_Filt_Type = Report_Filter_Type.Inter Then
                Sql = "Select 0 as Int_Code, '' as Int_Name"
                Sql += " union all "
                Sql += "Select Int_Code, Int_Name from Bpartner..Mast_Category_Inter where Int_Status = 1"
                Prop_Cmb_Disp_Memb = "Int_Name"
                Prop_Cmb_Value_Memb = "Int_Code"
                Prop_Cmb_Order_By = "Int_Name"
                Prop_Cmb_Table_Name = "Int_Master_RepFilt"
                Lbl_Filter.Text = "Int Category"
            ElseIf Prop_Filt_Type = Report_Filter_Type.Distributor Then
                Sql = "Select 0 as Dist_Code, '' as Dist_Name"
                Sql += " union all "
                Sql += "Select Dist_Code, Dist_Name from Bpartner..Mast_Distributor where Dist_Status = 1"
                Prop_Cmb_Disp_Memb = "Dist_Name"
                Prop_Cmb_Value_Memb = "Dist_Code"
                Prop_Cmb_Order_By = "Dist_Name"
                Prop_Cmb_Table_Name = "Dist_Master_RepFilt"
                Lbl_Filter.Text = "Distributor"
            ElseIf Prop_Filt_Type = Report_Filter_Type.Product_Type Then
                Sql = "Select 0 as Item_Type_Code, '' as Item_Type_Name"
                Sql += " union all "
                Sql += "Select Item_Type_Code, Item_Type_Name from Bpartner..Mast_Item_Type where Item_Type_Status = 1"
                Prop_Cmb_Disp_Memb = "Item_Type_Name"
                Prop_Cmb_Value_Memb = "Item_Type_Code"
                Prop_Cmb_Order_By = "Item_Type_Name"
                Prop_Cmb_Table_Name = "Item_Type_Master_RepFilt"
                Lbl_Filter.Text = "Product Type"
            ElseIf Prop_Filt_Type = Report_Filter_Type.Branch Then
                Sql = "Select 0 as Branch_Code, '' as Branch_Name"
                Sql += " union all "
                ' Branch is the one list built from two tables. Outlets and branches are merged
                ' under the same two column names so one display and value member covers both.
                Sql += "Select Outlet_Code as Branch_Code, Outlet_Name as Branch_Name from Bpartner..Info_Outlet"
                Sql += " union all "
                Sql += "Select Branch_Code, Branch_Name from Bpartner..Mast_Branch where Branch_Status = 1"
                Prop_Cmb_Disp_Memb = "Branch_Name"
                Prop_Cmb_Value_Memb = "Branch_Code"
                Prop_Cmb_Order_By = "Branch_Name"
                Prop_Cmb_Table_Name = "Branch_Master_RepFilt"
                Lbl_Filter.Text = "Branch"
            End If

            ' The table name is removed and then refilled, in that order, so setting Filter_Type
            ' again reloads the list under the same name in Con_DataSet.
            Con.Remove_DataTable(Prop_Cmb_Table_Name, False)
            Con.Fill_DataSet(Sql, Prop_Cmb_Table_Name, False)

            ' The DataView has no row filter and is sorted by the display column. The combo
            ' therefore lists names alphabetically, whatever order the union returned.
            aDV = New DataView(Con_DataSet.Tables(Prop_Cmb_Table_Name), "", Prop_Cmb_Order_By, DataViewRowState.CurrentRows)

            With Me.Cmb_Filter
                .DataSource = aDV
                .DisplayMember = Prop_Cmb_Disp_Memb
                .ValueMember = Prop_Cmb_Value_Memb
            End With

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Filter_Data", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' ItemCheck fires before the item's state changes. So for the item being changed, the new
    ''' state is read from e.NewValue, and every other item is read from GetItemCheckState. The
    ''' label text is rebuilt from scratch each time. For example, with A and B checked and C being
    ''' checked, it becomes "A, B, C".
    ''' </summary>
    Private Sub Obj_ItemCheck(ByVal sender As Object, ByVal e As ItemCheckEventArgs)
        Dim i As Integer

        Try
            If sender.name = Clb_Filter.Name Then
                With DirectCast(sender, CheckedListBox)
                    Lbl_Data.Text = ""
                    For i = 0 To .Items.Count - 1
                        If e.Index = i Then
                            If e.NewValue = CheckState.Checked Then
                                If Not Lbl_Data.Text = "" Then
                                    Lbl_Data.Text += ", "
                                End If
                                Lbl_Data.Text += Trim(.Items(i).ToString)
                            End If
                        Else
                            If (.GetItemCheckState(i) = CheckState.Checked) Then
                                If Not Lbl_Data.Text = "" Then
                                    Lbl_Data.Text += ", "
                                End If
                                Lbl_Data.Text += Trim(.Items(i).ToString)
                            End If
                        End If
                    Next            'For

                End With
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Obj_ItemCheck", ex, "", MsgBoxStyle.Critical)

        End Try
    End Sub

    ''' <summary>
    ''' Enter is swallowed so the combo does not beep or pass the key on. Enter in the checked list
    ''' does nothing.
    ''' </summary>
    Private Sub Obj_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim i As Integer
        Dim myFound As Boolean = False

        Try
            With sender
                If e.KeyCode = Keys.Enter Then
                    e.Handled = True
                    e.SuppressKeyPress = True
                    If .name = Cmb_Filter.Name Then
                        With Cmb_Filter
                            ' SelectedIndex is -1 when the typed text matches no entry, so
                            ' unmatched text is ignored.
                            If .SelectedIndex >= 0 Then
                                myFound = False
                                For i = 0 To Clb_Filter.Items.Count - 1
                                    ' Matching uses the display text. If two rows share a name,
                                    ' the first list entry with that name is toggled.
                                    If Clb_Filter.Items(i).ToString = .GetItemText(.SelectedItem) Then
                                        Clb_Filter.SetItemChecked(i, Not Clb_Filter.GetItemChecked(i))
                                        myFound = True
                                        Exit For
                                    End If
                                Next
                                If Not myFound Then
                                    ' The new entry stores the display text and the selected value
                                    ' as a string. It is added already checked.
                                    Clb_Filter.Items.Add(New ItemData(.GetItemText(.SelectedItem), CStr(.SelectedValue)), True)
                                End If
                            End If
                        End With
                    ElseIf .name = Clb_Filter.Name Then
                    End If
                End If
            End With

        Catch ex As Exception
            ShowErrorMsg("Report_Filter", "Obj_KeyDown", ex, "", MsgBoxStyle.Critical)

        End Try
    End Sub

    Private Sub Obj_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try

            ' Clear empties the checked list and the summary. It then returns the combo to index
            ' 0, the first row in name order.
            If sender.name = Btn_Filter.Name Then
                With Clb_Filter
                    .Items.Clear()
                End With
                Lbl_Data.Text = ""
                Cmb_Filter.SelectedIndex = 0
                Cmb_Filter.Focus()
            ElseIf sender.name = Me.Name Or sender.name = Lbl_Resize.Name Then
                Reset_Size()
                Cmb_Filter.Focus()
            End If

        Catch ex As Exception
            ShowErrorMsg("Report_Filter", "Obj_Click", ex, "", MsgBoxStyle.Critical)

        End Try
    End Sub

    ''' <summary>
    ''' Only checked entries are read, in list order. With nothing checked the result is "". Each id
    ''' passes through Val, so a numeric text id such as "12" is written as the number 12. With a
    ''' field name the terms are joined by " or "; without one they are joined by a bare comma.
    ''' </summary>
    Private Function Get_Checked_Value(Optional ByVal Field_Name As String = "") As String
        ' This function will only be called if property "CHECKED" ONLY

        'if clicked on LABEL LBL_data delegate to object Clb_Filter to retrieve the value user has been select
        ' create sql statement to be returned to the callback
        ' if field name is null, then return both checked.field1, checked.field2 -> sql statement will be from combination of sql_temp + data selected by user
        '    checked.field1, checked.field4
        ' if field is not empty , return Field1 = checked.field1 or field2=checked.field2 , field3 = checked.field3 -> sql statement will be from sp, byitself

        Dim myTemp As String = ""
        Dim myItem As ItemData
        Dim objItem As Object

        Try

            With Clb_Filter
                For Each objItem In .CheckedItems
                    myItem = objItem

                    If Not myTemp = "" Then
                        If Not Field_Name = "" Then
                            myTemp += " or "
                        Else
                            myTemp += "," 'value do not have field name
                        End If
                    End If
                    If Not Field_Name = "" Then
                        myTemp += Field_Name & " = "
                    End If
                    myTemp &= Val(myItem.ItemData_Id)    ' since this value will be used in sql statement, so if value is text (data type is char/ varchar) use single quote
                Next
            End With
            Return (myTemp)

        Catch ex As Exception
            ShowErrorMsg("Report_Filter", "Get_Checked_Value", ex, "", MsgBoxStyle.Critical)
            Return ("")

        End Try
    End Function

    ''' <summary>
    ''' Every call toggles between the two layouts and flips Prop_Expand_Mode, so a repeated call
    ''' undoes the previous one.
    ''' </summary>
    Private Sub Reset_Size()
        If MyScreenWidth = 0 Then
            MyScreenWidth = Me.ClientSize.Width
        End If

        ' Tall layout: caption, combo, list and Clear button are stacked down the left. With the
        ' sizes set in the constructor, the combo sits at 26, the list at 50 and the button at
        ' 290, giving a panel height of 290 + 24 + 10 = 324.
        If Not Prop_Expand_Mode Then ' compact mode
            Prop_Expand_Mode = True
            With Lbl_Filter
                .Top = 10
                .Left = 10
                .Width = Cmb_Filter.Width
                .TextAlign = System.Drawing.ContentAlignment.TopLeft
            End With
            With Cmb_Filter
                .Top = Lbl_Filter.Top + Lbl_Filter.Height
                .Left = Lbl_Filter.Left
            End With
            With Clb_Filter
                .Top = Cmb_Filter.Top + Cmb_Filter.Height
                .Left = Cmb_Filter.Left
                .Height = 240
                .Width = Cmb_Filter.Width
                .Visible = True
            End With
            With Btn_Filter
                .Top = Clb_Filter.Top + Clb_Filter.Height
                .Left = Clb_Filter.Left
            End With
            With Lbl_Data
                .Visible = False
            End With
            With Lbl_Resize
                .Top = Lbl_Filter.Top + Btn_Filter.Height + 5
                ' Right-aligns the label using the stored width. For example, a width of 800, a
                ' label width of 300 and a margin of 10 give a Left of 490.
                .Left = MyScreenWidth - .Width - Lbl_Filter.Left
                .Text = "Show Summary"
            End With
            Me.Height = Btn_Filter.Top + Btn_Filter.Height + Lbl_Filter.Top 'this height is depends on CLB_Filter , if value is to big then .top + .height is BIG
        Else ' detail mode
            Prop_Expand_Mode = False

            With Lbl_Filter
                .Top = 10
                .Left = 10
                .Width = 100
                .TextAlign = ContentAlignment.MiddleRight
            End With

            With Cmb_Filter
                .Top = Lbl_Filter.Top
                .Left = Lbl_Filter.Left + Lbl_Filter.Width
            End With

            With Clb_Filter
                .Visible = False
            End With

            With Btn_Filter
                .Top = Lbl_Filter.Top
                .Left = MyScreenWidth - .Width - Lbl_Filter.Left
            End With

            With Lbl_Data
                .Top = Cmb_Filter.Top + Cmb_Filter.Height + 5
                .Left = Cmb_Filter.Left
                ' The summary label runs from under the combo to 10 pixels short of the Clear
                ' button.
                .Width = Btn_Filter.Left - .Left - 10
                .Visible = True
            End With

            With Lbl_Resize
                .Top = Btn_Filter.Top + Btn_Filter.Height + 5
                .Left = Btn_Filter.Left
                .Text = "Show Detail"
            End With

            ' With the combo at top 10 and height 24, the summary sits at 39 and is 12 high, so
            ' the panel becomes 39 + 12 + 10 = 61 high.
            Me.Height = (Lbl_Data.Top + Lbl_Data.Height) + Lbl_Filter.Top
        End If
    End Sub

End Class
