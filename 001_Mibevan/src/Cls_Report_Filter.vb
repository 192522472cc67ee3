''' <summary>
''' Provides a report filter panel. A combo box lists the active rows of one master table, and a
''' checked list collects the user's picks. The panel also has a Clear button, a red summary label,
''' and a link that switches between a tall detail layout and a one-row summary layout. Setting
''' Filter_Type or Filter_Data queries the chosen master into the shared data set and binds the
''' combo to it; pressing Enter in the combo moves the highlighted row into the checked list, and
''' ItemCheck keeps the summary label in step. Callers read the picks through Get_Selected, as a
''' comma list or as an OR chain of field comparisons, and can listen for GotFocused and
''' ValueChanged.
''' </summary>
Public Class Cls_Report_Filter
    Inherits Bp_Panel.Bp_Panel
    Dim Lbl_Filter As New Label
    Dim Cmb_Filter As New ComboBox
    Dim Clb_Filter As New CheckedListBox
    Dim Btn_Filter As New Button
    Dim Lbl_Data As New Label
    Dim Lbl_Resize As New Label
    ''' <summary>
    ''' Selects the master that Fill_Filter_Data queries and decides in Get_Checked_Value whether
    ''' the checked ids are quoted as text or converted with Val.
    ''' </summary>
    Dim Prop_Filt_Type As Report_Filter_Type
    ''' <summary>
    ''' Extra condition joined with " and " after the active-status test of the queries that accept
    ''' it; an empty string adds nothing.
    ''' </summary>
    Dim Prop_Filt_Data As String = ""
    ''' <summary>
    ''' Display column, value column, sort column and cache table name are always set together by
    ''' the branch of Fill_Filter_Data that matches the filter type.
    ''' </summary>
    Dim Prop_Cmb_Disp_Memb As String = ""
    Dim Prop_Cmb_Value_Memb As String = ""
    Dim Prop_Cmb_Order_By As String = ""
    Dim Prop_Cmb_Table_Name As String = ""
    ''' <summary>
    ''' Layout flag flipped by Reset_Size: True after it builds the tall detail layout, False after
    ''' it builds the one-row summary layout.
    ''' </summary>
    Dim Prop_Expand_Mode As Boolean = False
    ''' <summary>
    ''' Client width captured on the first Reset_Size call and reused to right-align the Clear
    ''' button and the resize link; zero means it has not been captured yet.
    ''' </summary>
    Dim MyScreenWidth As Integer = 0

    ''' <summary>
    ''' Each member has its own branch in Fill_Filter_Data; Counter and User are the two types whose
    ''' ids Get_Checked_Value treats as text.
    ''' </summary>
    Public Enum Report_Filter_Type
        Floor = 1
        Mfr = 2
        Brand = 3
        Major = 4
        Minor = 5
        Inter = 6
        Distributor = 7
        Product_Type = 8
        Item = 9
        Dist_Area = 10
        Bank = 11
        Customer = 12
        Bulk_Item = 13
        Repack_Item = 14
        Counter = 15
        SalesMan = 16
        User = 17
        Pice_Level = 18
        Stock_Type = 19
        Chit = 20
        Branch = 21
    End Enum
    Public Property Filter_Type() As Report_Filter_Type
        Get
            Return Prop_Filt_Type
        End Get
        Set(ByVal value As Report_Filter_Type)
            ' The query runs again at once, so the combo shows the new master immediately; setting
            ' Filter_Data afterwards queries a second time with the added condition.
            Prop_Filt_Type = value
            Fill_Filter_Data()
        End Set
    End Property
    Public Property Filter_Data() As String
        Get
            Return Prop_Filt_Data
        End Get
        Set(ByVal value As String)
            Prop_Filt_Data = value
            ' Changing the condition re-queries even for types whose branch ignores
            ' Prop_Filt_Data.
            Fill_Filter_Data()
        End Set
    End Property
    Public Property Expand_Mode() As Boolean
        Get
            Return Prop_Expand_Mode
        End Get
        Set(ByVal value As Boolean)
            ' The flag is inverted here because Reset_Size flips it again. With value True the
            ' flag becomes False, Reset_Size takes its detail branch and sets it back to True, so
            ' the flag ends equal to value and the layout matches it.
            Prop_Expand_Mode = Not (value)
            Reset_Size()
        End Set
    End Property
    ''' <summary>
    ''' Comma list of the checked ids, for example "3,7", or an empty string when nothing is
    ''' checked.
    ''' </summary>
    Public ReadOnly Property Get_Selected() As String
        Get
            Return Get_Checked_Value("")
        End Get
    End Property
    ''' <summary>
    ''' Same ids as an OR chain on the given column, for example "Brand_Code = 3 or Brand_Code = 7".
    ''' </summary>
    Public ReadOnly Property Get_Selected(ByVal Field_Name As String) As String
        Get
            Return Get_Checked_Value(Field_Name)
        End Get
    End Property
    ''' <summary>
    ''' Builds the child controls in one column in the detail arrangement. Lbl_Data starts hidden
    ''' and Lbl_Resize gets no position here, so both are placed only when Reset_Size runs. No query
    ''' runs until Filter_Type or Filter_Data is set.
    ''' </summary>
    Public Sub New()
        MyBase.Name = "Cls_Report_Filter"

        Me.BackColor = ModCommon_Variables.UserColourBackColor
        Me.BackColour1 = ModCommon_Variables.UserColourBackColor
        Me.BackColour2 = ModCommon_Variables.UserColourTextBackColor
        Me.GradientMode = Drawing2D.LinearGradientMode.Horizontal

        ' Clicks on the panel background toggle the layout through Obj_Click, the same as clicks
        ' on the resize link.
        AddHandler Me.Click, AddressOf Obj_Click


        With Lbl_Filter
            .Parent = Me
            .Name = "Lbl_Filter"
            .Text = ""
            .Font = New Font("Verdana", 8, FontStyle.Bold)
            .TextAlign = ContentAlignment.MiddleLeft
            .BackColor = Color.Transparent
            .Height = 16
            .Width = 300
            .Top = 10
            .Left = 10

            ' Lbl_Filter and Lbl_Data share the click handler, but Obj_Click matches neither of
            ' their names, so clicks on them change nothing.
            AddHandler .Click, AddressOf Obj_Click
        End With

        With Cmb_Filter
            .Parent = Me
            .Name = "Cmb_Filter"
            .Height = 24
            .Width = 300
            ' Each control takes its Top from the bottom of the one above it, giving a single
            ' column at left 10.
            .Top = Lbl_Filter.Top + Lbl_Filter.Height
            .Left = Lbl_Filter.Left
            ' Autocomplete draws from the bound list items, so typing narrows the choice to names
            ' in the query result.
            .AutoCompleteSource = AutoCompleteSource.ListItems
            .AutoCompleteMode = AutoCompleteMode.SuggestAppend
            .DropDownStyle = ComboBoxStyle.DropDown

            ' Enter in the combo is what moves the highlighted row into the checked list; see
            ' Obj_KeyDown.
            AddHandler .KeyDown, AddressOf Obj_KeyDown
            AddHandler .GotFocus, AddressOf Obj_GotFocus
        End With
        With Clb_Filter
            .Parent = Me
            .Name = "Clb_Filter"
            .Top = Cmb_Filter.Top + Cmb_Filter.Height
            .Left = Cmb_Filter.Left
            .Height = 240
            .Width = Cmb_Filter.Width

            AddHandler .KeyDown, AddressOf Obj_KeyDown
            ' Every check change rebuilds the summary text in Lbl_Data.
            AddHandler .ItemCheck, AddressOf Obj_ItemCheck
        End With

        With Btn_Filter
            .Parent = Me
            .Name = "Btn_Filter"
            .Text = "Clear"
            .BackColor = ModCommon_Variables.UserColourTextBackColor
            .Top = Clb_Filter.Top + Clb_Filter.Height
            .Left = Clb_Filter.Left
            .Height = 24
            .Width = Cmb_Filter.Width
            ' Tabbing skips the Clear button and moves between the combo and the list.
            .TabStop = False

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
            ' Shown only in the summary layout, where it stands in for the hidden checked list.
            .Visible = False

            AddHandler .Click, AddressOf Obj_Click
        End With
        With Lbl_Resize
            .Parent = Me
            .Name = "Lbl_Resize"
            .Text = "Show Detail"
            .Font = New Font("Verdana", 7, FontStyle.Underline)
            .TextAlign = ContentAlignment.TopLeft
            .BackColor = Color.Transparent
            ' Sized like the button; its Top and Left are set only by Reset_Size.
            .Height = Btn_Filter.Height
            .Width = Btn_Filter.Width

            AddHandler .Click, AddressOf Obj_Click
        End With
    End Sub
    ''' <summary>
    ''' Each branch writes into the shared Sql variable the query, column names, sort column, cache
    ''' table name and caption for one master; the common tail then refreshes the cached table and
    ''' rebinds the combo. Every query begins with a union'ed placeholder row holding a zero or
    ''' empty code and an empty name, so the list has a blank entry. An error raised before the
    ''' binding step is reported through ShowErrorMsg and leaves the combo's previous data source in
    ''' place.
    ''' </summary>
    Private Sub Fill_Filter_Data()
        Dim Dv As New DataView
        Try
            If (Prop_Filt_Type = Report_Filter_Type.Floor) Then
                ' The placeholder row with code 0 and an empty name is the blank entry that
                ' Obj_KeyDown skips at index 0 and that Clear resets to.
                Sql = "Select 0 as Floor_Code, '' as Floor_Name"
                Sql += " union all "
                Sql += "Select Floor_Code, Floor_Name from Mast_Floor where Floor_Status = 1"

                ' The caller's condition is joined onto the WHERE of the second select only, so it
                ' can never remove the placeholder row.
                If Prop_Filt_Data <> "" Then
                    Sql = Sql & " and " & Prop_Filt_Data
                End If

                Prop_Cmb_Disp_Memb = "Floor_Name"
                Prop_Cmb_Value_Memb = "Floor_Code"
                Prop_Cmb_Order_By = "Floor_Name"
                Prop_Cmb_Table_Name = "Floor_Master_RepFilt"

                Lbl_Filter.Text = "Floor"
            ElseIf (Prop_Filt_Type = Report_Filter_Type.Mfr) Then
                Sql = "Select 0 as Mfr_Code, '' as Mfr_Name"
                Sql += " union all "
                Sql += "Select Mfr_Code, Mfr_Name from Mast_Mfr where Mfr_Status = 1"

                If Prop_Filt_Data <> "" Then
                    Sql = Sql & " and " & Prop_Filt_Data
                End If

                Prop_Cmb_Disp_Memb = "Mfr_Name"
                Prop_Cmb_Value_Memb = "Mfr_Code"
                Prop_Cmb_Order_By = "Mfr_Name"
                Prop_Cmb_Table_Name = "Mfr_Master_RepFilt"

                Lbl_Filter.Text = "MFR"
            ElseIf (Prop_Filt_Type = Report_Filter_Type.Brand) Then
                Sql = "Select 0 as Brand_Code, '' as Brand_Name"
                Sql += " union all "
                Sql += "Select Brand_Code, Brand_Name from Mast_Brand where Brand_Status = 1"

                If Prop_Filt_Data <> "" Then
                    Sql = Sql & " and " & Prop_Filt_Data
                End If

                Prop_Cmb_Disp_Memb = "Brand_Name"
                Prop_Cmb_Value_Memb = "Brand_Code"
                Prop_Cmb_Order_By = "Brand_Name"
                Prop_Cmb_Table_Name = "Brand_Master_RepFilt"

                Lbl_Filter.Text = "Brand"
            ElseIf (Prop_Filt_Type = Report_Filter_Type.Major) Then
                Sql = "Select 0 as Maj_Code, '' as Maj_Name"
                Sql += " union all "
                Sql += "Select Maj_Code, Maj_Name from Mast_Category_Major where Maj_Status = 1"


                If Prop_Filt_Data <> "" Then
                    Sql = Sql & " and " & Prop_Filt_Data
                End If

                Prop_Cmb_Disp_Memb = "Maj_Name"
                Prop_Cmb_Value_Memb = "Maj_Code"
                Prop_Cmb_Order_By = "Maj_Name"
                Prop_Cmb_Table_Name = "Maj_Master_RepFilt"

                Lbl_Filter.Text = "Maj Category"
            ElseIf (Prop_Filt_Type = Report_Filter_Type.Minor) Then
                Sql = "Select 0 as Min_Code, '' as Min_Name"
                Sql += " union all "
                Sql += "Select Min_Code, Min_Name from Mast_Category_Minor where Min_Status = 1"


                If Prop_Filt_Data <> "" Then
                    Sql = Sql & " and " & Prop_Filt_Data
                End If

                Prop_Cmb_Disp_Memb = "Min_Name"
                Prop_Cmb_Value_Memb = "Min_Code"
                Prop_Cmb_Order_By = "Min_Name"
                Prop_Cmb_Table_Name = "Min_Master_RepFilt"

                Lbl_Filter.Text = "Min Category"
            ElseIf (Prop_Filt_Type = Report_Filter_Type.Inter) Then
                Sql = "Select 0 as Int_Code, '' as Int_Name"
                Sql += " union all "
                Sql += "Select Int_Code, Int_Name from Mast_Category_Inter where Int_Status = 1"

                If Prop_Filt_Data <> "" Then
                    Sql = Sql & " and " & Prop_Filt_Data
                End If

                Prop_Cmb_Disp_Memb = "Int_Name"
                Prop_Cmb_Value_Memb = "Int_Code"
                Prop_Cmb_Order_By = "Int_Name"
                Prop_Cmb_Table_Name = "Int_Master_RepFilt"

                Lbl_Filter.Text = "Int Category"
            ElseIf (Prop_Filt_Type = Report_Filter_Type.Distributor) Then
                Sql = "Select 0 as Dist_Code, '' as Dist_Name"
                Sql += " union all "
                Sql += "Select Dist_Code, Dist_Name from Mast_Distributor where Dist_Status = 1"

                If Prop_Filt_Data <> "" Then
                    Sql = Sql & " and " & Prop_Filt_Data
                End If

                Prop_Cmb_Disp_Memb = "Dist_Name"
                Prop_Cmb_Value_Memb = "Dist_Code"
                Prop_Cmb_Order_By = "Dist_Name"
                Prop_Cmb_Table_Name = "Dist_Master_RepFilt"

                Lbl_Filter.Text = "Distributor"
            ElseIf (Prop_Filt_Type = Report_Filter_Type.Product_Type) Then
                Sql = "Select 0 as Item_Type_Code, '' as Item_Type_Name"
                Sql += " union all "
                Sql += "Select Item_Type_Code, Item_Type_Name from Mast_Item_Type where Item_Type_Status = 1"

                If Prop_Filt_Data <> "" Then
                    Sql = Sql & " and " & Prop_Filt_Data
                End If

                Prop_Cmb_Disp_Memb = "Item_Type_Name"
                Prop_Cmb_Value_Memb = "Item_Type_Code"
                Prop_Cmb_Order_By = "Item_Type_Name"
                Prop_Cmb_Table_Name = "Item_Type_Master_RepFilt"

                Lbl_Filter.Text = "Product Type"
            ElseIf (Prop_Filt_Type = Report_Filter_Type.Item) Then
                ' Item, Bulk_Item and Repack_Item all use the cache table name Item_Master_RepFilt
                ' and differ only in their Item_Type test.
                Sql = "Select 0 as Item_code, '' as Item_Name"
                Sql += " union all "
                Sql += "Select Item_code,Item_Name from Mast_Item Where Item_Status=1"

                If Prop_Filt_Data <> "" Then
                    Sql = Sql & " and " & Prop_Filt_Data
                End If

                Prop_Cmb_Disp_Memb = "Item_Name"
                Prop_Cmb_Value_Memb = "Item_code"
                Prop_Cmb_Order_By = "Item_Name"
                Prop_Cmb_Table_Name = "Item_Master_RepFilt"

                Lbl_Filter.Text = "Item"
            ElseIf (Prop_Filt_Type = Report_Filter_Type.Dist_Area) Then
                ' Dist_Area, Bank, Customer and every type after Repack_Item build their query
                ' without Prop_Filt_Data.
                Sql = "Select 0 as Dist_Area_Code, '' as Dist_Area_Name"
                Sql += " union all "
                Sql += "Select Dist_Area_Code,Dist_Area_Name from Mast_Dist_Area Where Dist_Area_Status=1"

                Prop_Cmb_Disp_Memb = "Dist_Area_Name"
                Prop_Cmb_Value_Memb = "Dist_Area_Code"
                Prop_Cmb_Order_By = "Dist_Area_Name"
                Prop_Cmb_Table_Name = "Area_Master_RepFilt"

                Lbl_Filter.Text = "Area"
            ElseIf (Prop_Filt_Type = Report_Filter_Type.Bank) Then
                Sql = "Select 0 as Ledger_code, '' as Ledger_Name"
                Sql += " union all "
                ' Bank entries are ledger rows under a fixed parent code rather than rows of a
                ' separate master table.
                Sql += "Select Ledger_Code, Ledger_Name From Acc_ledger where ledger_parent_code=-17 and ledger_status=1"


                Prop_Cmb_Disp_Memb = "Ledger_Name"
                Prop_Cmb_Value_Memb = "Ledger_Code"
                Prop_Cmb_Order_By = "Ledger_Name"
                Prop_Cmb_Table_Name = "Bank_Master_RepFilt"

                Lbl_Filter.Text = "Bank"
            ElseIf (Prop_Filt_Type = Report_Filter_Type.Customer) Then
                Sql = "Select 0 as Cust_code,'' As Cust_Name"
                Sql += " union all "
                ' The display column joins the name with the mobile number and place, so the combo
                ' and the checked list show all three while the value stays Cust_code.
                Sql += "Select Cust_code, Cust_Name+'  ('+Cust_Mobile+') - ( '+Cust_Place+' )' as Cust_Name  From Mast_customer where Cust_status=1"

                Prop_Cmb_Disp_Memb = "Cust_Name"
                Prop_Cmb_Value_Memb = "Cust_Code"
                Prop_Cmb_Order_By = "Cust_Name"
                Prop_Cmb_Table_Name = "Customer_Master_RepFilt"

                Lbl_Filter.Text = "Customer"
            ElseIf (Prop_Filt_Type = Report_Filter_Type.Bulk_Item) Then
                Sql = "Select 0 as Item_code, '' as Item_Name"
                Sql += " union all "
                Sql += "Select Item_code,Item_Name from Mast_Item Where Item_Status=1 and Item_Type=2"

                If Prop_Filt_Data <> "" Then
                    Sql = Sql & " and " & Prop_Filt_Data
                End If

                Prop_Cmb_Disp_Memb = "Item_Name"
                Prop_Cmb_Value_Memb = "Item_code"
                Prop_Cmb_Order_By = "Item_Name"
                Prop_Cmb_Table_Name = "Item_Master_RepFilt"

                Lbl_Filter.Text = "Item"
            ElseIf (Prop_Filt_Type = Report_Filter_Type.Repack_Item) Then
                Sql = "Select 0 as Item_code, '' as Item_Name"
                Sql += " union all "
                Sql += "Select Item_code,Item_Name from Mast_Item Where Item_Status=1 and Item_Type=3"

                If Prop_Filt_Data <> "" Then
                    Sql = Sql & " and " & Prop_Filt_Data
                End If

                Prop_Cmb_Disp_Memb = "Item_Name"
                Prop_Cmb_Value_Memb = "Item_code"
                Prop_Cmb_Order_By = "Item_Name"
                Prop_Cmb_Table_Name = "Item_Master_RepFilt"

                Lbl_Filter.Text = "Item"
            ElseIf (Prop_Filt_Type = Report_Filter_Type.Counter) Then
                Sql = "Select '' as Ctr_code, '' as Ctr_Name"
                Sql += " union all "
                ' Counters come from the distinct codes in the sales header, and the code also
                ' serves as the name, so value and display are the same text, which
                ' Get_Checked_Value quotes.
                Sql += "Select Distinct Ctr_Code,Ctr_code as Ctr_Name From Tran_Sales_Head "

                Prop_Cmb_Disp_Memb = "Ctr_Name"
                Prop_Cmb_Value_Memb = "Ctr_Name"
                Prop_Cmb_Order_By = "Ctr_Name"
                Prop_Cmb_Table_Name = "Counter_RepFilt"

                Lbl_Filter.Text = "Counter"
            ElseIf (Prop_Filt_Type = Report_Filter_Type.SalesMan) Then
                Sql = "Select '' as Salesman_Code, '' as Salesman_Name "
                Sql += " union all "
                Sql += "Select Salesman_Code,Salesman_Name From Mast_Sales_Man where SalesMan_Status=1 "

                Prop_Cmb_Disp_Memb = "SalesMan_Name"
                Prop_Cmb_Value_Memb = "SalesMan_code"
                Prop_Cmb_Order_By = "SalesMan_Name"
                Prop_Cmb_Table_Name = "SalesMan_RepFilt"

                Lbl_Filter.Text = "SalesMan"
            ElseIf (Prop_Filt_Type = Report_Filter_Type.User) Then
                Sql = "Select '' as User_Id, '' as User_Name "
                Sql += " union all "
                ' User ids are handled as text, which is why Get_Checked_Value quotes them for the
                ' User type.
                Sql += "Select User_id,User_Name From Mast_User where User_Status=1 "

                Prop_Cmb_Disp_Memb = "User_Name"
                Prop_Cmb_Value_Memb = "User_id"
                Prop_Cmb_Order_By = "User_Name"
                Prop_Cmb_Table_Name = "UserName_RepFilt"

                Lbl_Filter.Text = "User"
            ElseIf (Prop_Filt_Type = Report_Filter_Type.Pice_Level) Then
                Sql = "Select '' as PL_Code, '' as Pl_Name "
                Sql += " union all "
                Sql += "Select Pl_Code,Pl_Name From Mast_Price_Level where Pl_Status=1 "

                Prop_Cmb_Disp_Memb = "Pl_Name"
                Prop_Cmb_Value_Memb = "Pl_Code"
                Prop_Cmb_Order_By = "Pl_Name"
                Prop_Cmb_Table_Name = "PricelevelName_RepFilt"

                Lbl_Filter.Text = "PriceLevel"
            ElseIf (Prop_Filt_Type = Report_Filter_Type.Stock_Type) Then
                Sql = "Select 0 As Stk_type_code,'' As Stk_Type_Name"
                Sql += " Union all "
                Sql += " Select Stk_type_code,Stk_Type_Name From Mast_Stock_Type "

                Prop_Cmb_Disp_Memb = "Stk_Type_Name"
                Prop_Cmb_Value_Memb = "Stk_Type_code"
                ' Stock types, chits and branches are sorted by code rather than by name.
                Prop_Cmb_Order_By = "Stk_Type_code"
                Prop_Cmb_Table_Name = "StockType_RepFilt"

                Lbl_Filter.Text = "StockType"
            ElseIf (Prop_Filt_Type = Report_Filter_Type.Chit) Then
                Sql = "Select 0 As Chit_Code,'' As Chit_Name"
                Sql += " Union all "
                Sql += " Select Chit_Code,Chit_Name From Mast_Chit "

                Prop_Cmb_Disp_Memb = "Chit_Name"
                Prop_Cmb_Value_Memb = "Chit_Code"
                Prop_Cmb_Order_By = "Chit_Code"
                Prop_Cmb_Table_Name = "Chit_RepFilt"

                Lbl_Filter.Text = "Chit"
            ElseIf (Prop_Filt_Type = Report_Filter_Type.Branch) Then
                Sql = "Select 0 As Branch_Code,'' As Branch_Name"
                Sql += " Union all "
                Sql += " Select Branch_Code,Branch_Name From Mast_Branch"

                Prop_Cmb_Disp_Memb = "Branch_Name"
                Prop_Cmb_Value_Memb = "Branch_Code"
                Prop_Cmb_Order_By = "Branch_Code"
                Prop_Cmb_Table_Name = "Branch_RepFilt"

                Lbl_Filter.Text = "Branch"
            End If

            ' The cached table for this master is dropped and filled again on every call, so each
            ' change of type or condition reads fresh rows.
            Con.Remove_DataTable(Prop_Cmb_Table_Name, False)
            Con.Fill_DataSet(Sql, Prop_Cmb_Table_Name, False)

            ' The empty row filter keeps every current row. The sort column orders the combo, so
            ' in the lists sorted by name the empty placeholder name comes first.
            Dv = New DataView(Con_DataSet.Tables(Prop_Cmb_Table_Name), "", Prop_Cmb_Order_By, DataViewRowState.CurrentRows)
            With Cmb_Filter
                .DataSource = Dv
                .DisplayMember = Prop_Cmb_Disp_Memb
                .ValueMember = Prop_Cmb_Value_Memb
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Filter_Data", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' ItemCheck fires before the clicked item's state changes, so for that index the loop uses
    ''' e.NewValue and for every other index the current state; the text is rebuilt from scratch
    ''' each time. For items A, B and C with A checked, checking C gives "A, C", and then unchecking
    ''' A gives "C".
    ''' </summary>
    Private Sub Obj_ItemCheck(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs)
        Dim ii As Integer
        Dim Added As Boolean = False

        Try
            ' sender is typed as Object, so .name is looked up at run time.
            If (sender.name = Clb_Filter.Name) Then
                With CType(sender, CheckedListBox)
                    Lbl_Data.Text = ""
                    For ii = 0 To .Items.Count - 1
                        If e.Index = ii Then
                            If (e.NewValue = CheckState.Checked) Then
                                If Lbl_Data.Text <> "" Then
                                    Lbl_Data.Text &= ", "
                                End If
                                Lbl_Data.Text &= Trim(.Items(ii).ToString)
                            End If
                        Else
                            If (.GetItemCheckState(ii) = CheckState.Checked) Then
                                If Lbl_Data.Text <> "" Then
                                    Lbl_Data.Text &= ", "
                                End If
                                Lbl_Data.Text &= Trim(.Items(ii).ToString)
                            End If
                        End If
                    Next ii
                End With
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Obj_ItemCheck", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Only Enter is acted on, and it is marked handled with its key press suppressed so nothing
    ''' else processes it. In the combo, index 0 is skipped as the blank row. Otherwise the list is
    ''' searched for the selected row's display text: a match is toggled, and with no match a new
    ''' ItemData holding that text and the selected value is added already checked.
    ''' </summary>
    Private Sub Obj_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim flg_Data As Boolean = False
        Dim I As Integer
        Try
            With sender
                If (e.KeyCode = Keys.Enter) Then
                    e.Handled = True
                    e.SuppressKeyPress = True
                    If (.name = Cmb_Filter.Name) Then
                        With Cmb_Filter
                            If .SelectedIndex > 0 Then
                                flg_Data = False
                                For I = 0 To Clb_Filter.Items.Count - 1
                                    If Clb_Filter.Items(I).ToString = .GetItemText(.SelectedItem) Then
                                        ' Toggling through SetItemChecked raises ItemCheck, so
                                        ' Lbl_Data follows the change.
                                        Clb_Filter.SetItemChecked(I, Not (Clb_Filter.GetItemChecked(I)))
                                        flg_Data = True
                                        Exit For
                                    End If
                                Next I
                                If Not (flg_Data) Then
                                    ' Matching is by display text, so two rows with the same name
                                    ' share one list entry.
                                    Clb_Filter.Items.Add(New ItemData(.GetItemText(.SelectedItem), .SelectedValue), True)
                                End If
                            End If
                        End With
                        ' Raised for every Enter in the combo, including when index 0 was selected
                        ' and nothing changed.
                        RaiseEvent ValueChanged(Me)
                    ElseIf (.name = Clb_Filter.Name) Then

                    End If
                End If
            End With
        Catch ex As Exception
            ShowErrorMsg("Report_Filter", "Obj_KeyDown", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    Private Sub Obj_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Each time the combo gains focus, the host is told with this panel as the sender.
        RaiseEvent GotFocused(Me)
    End Sub
    ''' <summary>
    ''' Walks the direct children of the given container: the label whose name matches Lbl_Data
    ''' case-insensitively is blanked, any checked list is emptied and any combo goes back to index
    ''' 0. Child containers are not searched. For a combo with no items, setting index 0 throws, the
    ''' loop stops, and the error is reported through ShowErrorMsg.
    ''' </summary>
    Public Sub Clear_Filter(ByVal sender As Object)
        Try
            For Each ctl As Control In sender.controls
                'Label
                If (TypeOf ctl Is Label) Then
                    If ctl.Name.ToUpper = Lbl_Data.Name.ToUpper Then
                        ctl.Text = ""
                    End If

                ElseIf (TypeOf ctl Is CheckedListBox) Then
                    CType(ctl, CheckedListBox).Items.Clear()
                ElseIf (TypeOf ctl Is ComboBox) Then
                    CType(ctl, ComboBox).SelectedIndex = 0
                End If
            Next
        Catch ex As Exception
            ShowErrorMsg("Report_Filter", "Clear_Selection", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' The Clear button empties the checked list and summary and resets the combo to its blank row;
    ''' a click on the panel or the resize link toggles the layout. Both paths return focus to the
    ''' combo, and neither raises ValueChanged.
    ''' </summary>
    Private Sub Obj_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If (sender.name = Btn_Filter.Name) Then
                With Clb_Filter
                    .Items.Clear()
                End With
                Lbl_Data.Text = ""
                Cmb_Filter.SelectedIndex = 0
                Cmb_Filter.Focus()
            ElseIf (sender.name = Me.Name) Or (sender.name = Lbl_Resize.Name) Then
                Reset_Size()
                Cmb_Filter.Focus()
            End If
        Catch ex As Exception
            ShowErrorMsg("Report_Filter", "Obj_Click", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the caller-facing string from the checked ItemData entries. With an empty Field_Name
    ''' the ids are joined by commas; otherwise each becomes "Field_Name = id" and they are joined
    ''' by " or ". With no checked items, or on an error, the result is an empty string.
    ''' </summary>
    Private Function Get_Checked_Value(ByVal Field_Name As String) As String
        Try
            Dim ItemsChecked As String = ""
            With Clb_Filter
                ' Within this class, list items are added only by Obj_KeyDown as ItemData, so the
                ' cast holds for every checked entry.
                For Each Itm As ItemData In .CheckedItems
                    If ItemsChecked <> "" Then
                        If (Field_Name) <> "" Then
                            ItemsChecked &= " or "
                        Else
                            ItemsChecked &= ","
                        End If
                    End If

                    If (Field_Name) <> "" Then
                        ItemsChecked &= (Field_Name) & " = "
                    End If

                    ' Counter and User ids are wrapped in quotes with any apostrophe doubled,
                    ' giving 'C1' for C1. Every other type goes through Val, so "12" gives 12 and
                    ' text without a leading number gives 0.
                    If (Prop_Filt_Type = Report_Filter_Type.Counter) Or (Prop_Filt_Type = Report_Filter_Type.User) Then
                        ItemsChecked &= "'" & Replace(Itm.ItemData_Id, "'", "''") & "'"
                    Else
                        ItemsChecked &= Val(Itm.ItemData_Id)
                    End If

                Next
            End With

            Return ItemsChecked
        Catch ex As Exception
            ShowErrorMsg("Report_Filter", "Get_Checked_Value", ex, "", MsgBoxStyle.Critical)
            Return ""
        End Try

    End Function
    ''' <summary>
    ''' Toggles between two layouts and flips Prop_Expand_Mode to match. With the flag False it
    ''' builds the detail layout: caption above the combo, the 240-high checked list below it, Clear
    ''' under the list, and the link at the right reading "Show Summary". With the flag True it puts
    ''' everything on one row: a 100-wide right-aligned caption, the combo beside it, the list
    ''' hidden, Clear at the right edge, and Lbl_Data showing the summary under the combo. The panel
    ''' height is computed last from the lowest control plus the top margin.
    ''' </summary>
    Private Sub Reset_Size()
        If MyScreenWidth = 0 Then
            ' The width is captured only once, so later resizing of the panel does not move the
            ' right-aligned controls.
            MyScreenWidth = Me.ClientSize.Width
        End If

        If (Prop_Expand_Mode = False) Then
            Prop_Expand_Mode = True
            With Lbl_Filter
                .Top = 10
                .Left = 10
                .Width = Cmb_Filter.Width
                .TextAlign = ContentAlignment.TopLeft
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
                ' With a captured width of 800 and a 300-wide link, Left = 800 - 300 - 10 = 490,
                ' giving the same 10-pixel margin on the right as the caption has on the left.
                .Left = MyScreenWidth - .Width - Lbl_Filter.Left
                .Text = "Show Summary"
            End With

            ' The list is visible here, so the panel ends below Clear with a bottom margin equal
            ' to the top margin of 10.
            Me.Height = Btn_Filter.Top + Btn_Filter.Height + Lbl_Filter.Top
        Else
            Prop_Expand_Mode = False
            With Lbl_Filter
                .Top = 10
                .Left = 10
                .Width = 100
                .TextAlign = ContentAlignment.MiddleRight
            End With
            With Cmb_Filter
                .Top = Lbl_Filter.Top
                ' The caption at left 10 with width 100 puts the combo at left 110.
                .Left = Lbl_Filter.Left + Lbl_Filter.Width
            End With
            With Clb_Filter
                .Visible = False
            End With

            With Btn_Filter
                .Top = Lbl_Filter.Top
                ' The button is right-aligned the same way as the link in the detail layout, 10
                ' pixels from the captured width.
                .Left = MyScreenWidth - .Width - Lbl_Filter.Left
            End With
            With Lbl_Data
                .Top = Cmb_Filter.Top + Cmb_Filter.Height + 5
                .Left = Cmb_Filter.Left
                ' Spans from the combo's left edge to 10 pixels short of the button: with the
                ' button at 490 and the combo at 110, the width is 490 - 110 - 10 = 370.
                .Width = Btn_Filter.Left - .Left - 10
                .Visible = True
            End With

            With Lbl_Resize
                .Top = Btn_Filter.Top + Btn_Filter.Height + 5
                .Left = Btn_Filter.Left
                .Text = "Show Detail"
            End With

            ' The list is hidden here, so the panel ends just below the summary label with a
            ' 10-pixel bottom margin.
            Me.Height = Lbl_Data.Top + Lbl_Data.Height + Lbl_Filter.Top
        End If
    End Sub
    ''' <summary>
    ''' Raised from Obj_GotFocus whenever the combo gains focus.
    ''' </summary>
    Public Event GotFocused(ByVal sender As Cls_Report_Filter)
    ''' <summary>
    ''' Raised only from Obj_KeyDown after Enter in the combo; check changes made in the list, the
    ''' Clear button and Clear_Filter do not raise it.
    ''' </summary>
    Public Event ValueChanged(ByVal sender As Cls_Report_Filter)
End Class
