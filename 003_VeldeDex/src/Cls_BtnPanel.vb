''' <summary>
''' Shows rows of a DataView as a paged grid of Cls_Button controls, with a bottom strip of numbered
''' page buttons when there is more than one page. The caller sets Panel_Type, DView, Rows_Count and
''' Columns_Count, then calls On_CreateControl or Load_Controls. Load_Controls sorts DView by the
''' column that fits Panel_Type and stores the rows to show in Prop_Tmp_Dv. It then builds the page
''' buttons and calls Fill_Buttons for page 1. Fill_Buttons reads Prop_Tmp_Dv to build one page of
''' item buttons, and each page button calls it again with its own number. A click on an item button
''' is raised again as Button_Selected, carrying that button's filtered DataView.
''' </summary>
Public Class Cls_BtnPanel
    Inherits Panel
    ''' <summary>
    ''' Its colours are loaded from Def_MyColour in the constructor, before any button exists. Page
    ''' buttons and item buttons take all of their back and fore colours from it.
    ''' </summary>
    Private MyTheme As New ZendeNo.Cls_ColorTheme
    ''' <summary>
    ''' Holds only the item button most recently built by Fill_Buttons. The earlier ones stay
    ''' reachable only through Flp_Item.Controls.
    ''' </summary>
    Private Btn_Cls As Cls_Button  'Product Button
    ''' <summary>
    ''' Holds only the page button most recently built by Load_Controls.
    ''' </summary>
    Private Btn_Page As Cls_Button
    ''' <summary>
    ''' Docked to the top, so it lays out item buttons in the order they are added. Its height is
    ''' kept at the panel's client height minus the page strip's height.
    ''' </summary>
    Private Flp_Item As New FlowLayoutPanel
    ''' <summary>
    ''' This is a plain Panel, not a flow panel, so page buttons are placed by their explicit Left
    ''' and Top values.
    ''' </summary>
    Private Flp_Page As New Panel
    ''' <summary>
    ''' Sets the side length of the square page buttons. The page strip is 4px taller, so it is 44px
    ''' when shown.
    ''' </summary>
    Private Button_Height As Integer = 40

    ''' <summary>
    ''' Raised only for item buttons, with the DataView that Fill_Buttons gave the clicked button.
    ''' Page buttons are handled inside this class.
    ''' </summary>
    Public Event Button_Selected(ByVal Sender As Object, ByVal Dv As DataView)
    ''' <summary>
    ''' Picks the sort column, the key column, the fonts and the colours. Types that have no branch
    ''' below show DView unsorted and use the default colours.
    ''' </summary>
    Public Property Panel_Type As Enum_ButtonType
    ''' <summary>
    ''' Load_Controls writes DView.Sort, so the caller's view is re-sorted in place.
    ''' </summary>
    Public Property DView As New DataView
    ''' <summary>
    ''' Holds one row per button. For Category it is a separate distinct table; for every other type
    ''' it is the same object as DView. Load_Controls sets it and Fill_Buttons reads it, so page
    ''' changes always use the rows from the last load.
    ''' </summary>
    Private Prop_Tmp_Dv As DataView
    ''' <summary>
    ''' Columns_Count times Rows_Count is the page size. It is used to count pages, to slice rows
    ''' and to size buttons.
    ''' </summary>
    Public Property Columns_Count As Integer
    Public Property Rows_Count As Integer
    ''' <summary>
    ''' When False, the page strip can be hidden, but only while every row fits on one page.
    ''' </summary>
    Public Property Show_PageCount As Boolean = True

    ''' <summary>
    ''' Builds the two child panels once; their buttons are rebuilt on each load. Errors are
    ''' reported through ShowErrorMsg instead of being thrown to the caller.
    ''' </summary>
    Public Sub New()
        Try
            MyTheme.UserColourTheme = Def_MyColour

            With Flp_Page
                .Parent = Me
                .Name = "Flp_Page"
                .Margin = New Padding(5)
                .Height = Button_Height + 4
                .Dock = Windows.Forms.DockStyle.Bottom
                .BackColor = Color.White
            End With

            With Flp_Item
                .Parent = Me
                .Margin = New Padding(5)
                .Name = "Flp_Item"
                .Dock = Windows.Forms.DockStyle.Top
                .BackColor = Color.White
            End With
        Catch ex As Exception
            ShowErrorMsg(ex.Message, "Panel-New")
        End Try
    End Sub

    ''' <summary>
    ''' This does not override OnCreateControl, so the caller must invoke it after setting the
    ''' panel's size and properties. It sizes the item area from the current client height and then
    ''' loads everything.
    ''' </summary>
    Public Sub On_CreateControl()
        Me.AutoScroll = True
        MyBase.OnCreateControl()
        With Flp_Item
            .Height = Me.ClientSize.Height - Flp_Page.Height
        End With
        Call Load_Controls()
    End Sub

    ''' <summary>
    ''' Hands the button and its filtered view on unchanged to the panel's subscribers.
    ''' </summary>
    Private Sub Obj_Button_Selected(ByVal Sender As Object, ByVal Dv As DataView)
        RaiseEvent Button_Selected(Sender, Dv)
    End Sub

    ''' <summary>
    ''' Each page button's Name was set to its page number, so Val turns "2" back into 2 and
    ''' Fill_Buttons rebuilds that page. The late-bound Sender.name lookup depends on Option Strict
    ''' being off.
    ''' </summary>
    Private Sub Obj_PageButton_Selected(ByVal Sender As Object, ByVal Dv As DataView)
        Call Fill_Buttons(Val(Sender.name))
    End Sub

    ''' <summary>Disposes the buttons on Host, and the fonts they were given (those not taken over from Host).</summary>
    Private Sub Dispose_Controls(ByVal Host As Control)
        ' Runs backwards because disposing a control takes it out of Host.Controls; going from the
        ' end keeps the remaining indexes valid.
        For i As Integer = Host.Controls.Count - 1 To 0 Step -1
            Dim Ctl As Control = Host.Controls(i)
            ' The font is read before Dispose, since the control must not be used after it is
            ' disposed.
            Dim Fnt As System.Drawing.Font = Ctl.Font
            Ctl.Dispose()
            If Fnt IsNot Host.Font Then Fnt.Dispose()
        Next
    End Sub

    Public Sub Load_Controls() 'Load Pages
        ' Top is also used as the 10px gap between page buttons, both in the centring formula and
        ' when each button's Left is advanced.
        Dim Left As Integer = 5
        Dim Top As Integer = 10
        Dim _NewLeft As Integer
        Dim _LenS As Integer
        Dim _LenC As Integer
        Try
            With Flp_Page
                Call Dispose_Controls(Flp_Page)
                .Controls.Clear()
                ' The page strip is hidden only when Show_PageCount is False and every row
                ' fits on one page. Otherwise it is shown again at its full height. The 3px
                ' height leaves a thin strip.
                If Me.Show_PageCount = False And DView.Count <= (Rows_Count * Columns_Count) And .Visible Then
                    .Visible = False
                    .Height = 3
                ElseIf Not (Me.Show_PageCount = False And DView.Count <= (Rows_Count * Columns_Count)) Then
                    .Visible = True
                    .Height = Button_Height + 4
                End If
            End With
            With Flp_Item
                Call Dispose_Controls(Flp_Item)
                .Controls.Clear()
                ' The height is recomputed after the strip's height may have changed, because
                ' Fill_Buttons sizes its buttons from this client area.
                .Height = Me.ClientSize.Height - Flp_Page.Height
            End With

            ' DView keeps every item row. The distinct Maj_Code, Maj_Name and Maj_Order table
            ' sorted by Maj_Order gives exactly one button per category, and each button later
            ' gets its own items filtered out of DView.
            If Panel_Type = Enum_ButtonType.Category Then
                DView.Sort = "Maj_Code"
                Prop_Tmp_Dv = New DataView(DView.ToTable(True, "Maj_Code", "Maj_Name", "Maj_Order"), "", "Maj_Order", DataViewRowState.CurrentRows)
            ElseIf Panel_Type = Enum_ButtonType.Action Then
                DView.Sort = "Func_Order"
                Prop_Tmp_Dv = DView
            ElseIf Panel_Type = Enum_ButtonType.Denomination Then
                DView.Sort = "Denom_Amt Desc"
                Prop_Tmp_Dv = DView
            ElseIf Panel_Type = Enum_ButtonType.Tender_Type Then
                DView.Sort = "DisplayOrder"
                Prop_Tmp_Dv = DView
            ElseIf Panel_Type = Enum_ButtonType.Steward Then
                DView.Sort = "Stew_Order"
                Prop_Tmp_Dv = DView
            ElseIf Panel_Type = Enum_ButtonType.Menu Or Panel_Type = Enum_ButtonType.SubMenu Then
                DView.Sort = "Menu_Order"
                Prop_Tmp_Dv = DView
            ElseIf Panel_Type = Enum_ButtonType.Table Then
                DView.Sort = "Table_OrderBy"
                Prop_Tmp_Dv = DView
            ElseIf Panel_Type = Enum_ButtonType.Delivery_Order Then
                DView.Sort = "Delivery_OrderBy"
                Prop_Tmp_Dv = DView
            ElseIf Panel_Type = Enum_ButtonType.Takeaway_Order Then
                DView.Sort = "TakeAway_OrderBy"
                Prop_Tmp_Dv = DView
            ElseIf Panel_Type = Enum_ButtonType.Kitchen_Notes Then
                DView.Sort = "Kn_Name"
                Prop_Tmp_Dv = DView
            Else
                ' Product and any other type without a branch use DView in whatever order it
                ' already has.
                Prop_Tmp_Dv = DView
            End If
            _LenS = Prop_Tmp_Dv.Count
            ' The page count is derived from rows divided by page size. For example, 20 rows over
            ' 16 buttons passes 1.25 to Get_Int_From_Double.
            _LenC = Get_Int_From_Double(Prop_Tmp_Dv.Count / (Rows_Count * Columns_Count), True)
            ' Starting left offset for the page buttons, e.g. 3 pages in a 300px strip gives
            ' (300 - (120 + 20)) / 2 = 80.
            _NewLeft = (Flp_Page.ClientSize.Width - ((Button_Height * _LenC) + (Top * (_LenC - 1)))) / 2

            For i As Integer = 1 To _LenC
                Btn_Page = New Cls_Button
                With Btn_Page
                    ' The integer becomes the string "1", "2" and so on, which
                    ' Obj_PageButton_Selected reads back with Val.
                    .Name = i
                    .Top = 2
                    .Left = _NewLeft
                    .Width = Button_Height
                    .Height = Button_Height
                    .Button_Type = Enum_ButtonType.Normal
                    .Label_Text = CStr(i)
                    .Item_Position = Enum_Item_Position.Middle
                    .IsGradient = True
                    ' Page buttons take theme colour 2 as BackColour_1 and colour 1 as
                    ' BackColour_2. That is the reverse of the item buttons in Fill_Buttons,
                    ' except for SubMenu, which uses the same order in both places.
                    If Panel_Type = Enum_ButtonType.Category Then
                        .BackColour_1 = MyTheme.UserColourCategoryBackColor2
                        .BackColour_2 = MyTheme.UserColourCategoryBackColor1
                        .ForeColour = MyTheme.UserColourCategoryForeColor
                    ElseIf Panel_Type = Enum_ButtonType.Action Then
                        .BackColour_1 = MyTheme.UserColourFunctionBackColor2
                        .BackColour_2 = MyTheme.UserColourFunctionBackColor1
                        .ForeColour = MyTheme.UserColourFunctionForeColor
                    ElseIf Panel_Type = Enum_ButtonType.Denomination Then
                        .BackColour_1 = MyTheme.UserColourDenomBackColor2
                        .BackColour_2 = MyTheme.UserColourDenomBackColor1
                        .ForeColour = MyTheme.UserColourDenomForeColor
                    ElseIf Panel_Type = Enum_ButtonType.Tender_Type Then
                        .BackColour_1 = MyTheme.UserColourTenderBackColor2
                        .BackColour_2 = MyTheme.UserColourTenderBackColor1
                        .ForeColour = MyTheme.UserColourTenderForeColor
                    ElseIf Panel_Type = Enum_ButtonType.Table Then
                        .BackColour_1 = MyTheme.UserColourTableAvailBackColor2
                        .BackColour_2 = MyTheme.UserColourTableAvailBackColor1
                        .ForeColour = MyTheme.UserColourTableAvailForeColor
                    ElseIf Panel_Type = Enum_ButtonType.Delivery_Order Then
                        .BackColour_1 = MyTheme.UserColourTableAvailBackColor2
                        .BackColour_2 = MyTheme.UserColourTableAvailBackColor1
                        .ForeColour = MyTheme.UserColourTableAvailForeColor
                    ElseIf Panel_Type = Enum_ButtonType.Takeaway_Order Then
                        .BackColour_1 = MyTheme.UserColourTableAvailBackColor2
                        .BackColour_2 = MyTheme.UserColourTableAvailBackColor1
                        .ForeColour = MyTheme.UserColourTableAvailForeColor
                    ElseIf Panel_Type = Enum_ButtonType.Kitchen_Notes Then
                        .BackColour_1 = MyTheme.UserColourKitchenNoteBackColor2
                        .BackColour_2 = MyTheme.UserColourKitchenNoteBackColor1
                        .ForeColour = MyTheme.UserColourKitchenNoteForeColor
                    ElseIf Panel_Type = Enum_ButtonType.Steward Then
                        .BackColour_1 = MyTheme.UserColourStewBackColor2
                        .BackColour_2 = MyTheme.UserColourStewBackColor1
                        .ForeColour = MyTheme.UserColourStewForeColor
                    ElseIf Panel_Type = Enum_ButtonType.Menu Then
                        .BackColour_1 = MyTheme.UserColourMenuBackColor2
                        .BackColour_2 = MyTheme.UserColourMenuBackColor1
                        .ForeColour = MyTheme.UserColourMenuForeColor
                    ElseIf Panel_Type = Enum_ButtonType.SubMenu Then
                        .BackColour_1 = MyTheme.UserColourSubMenuBackColor1
                        .BackColour_2 = MyTheme.UserColourSubMenuBackColor2
                        .ForeColour = MyTheme.UserColourSubMenuForeColor
                    Else
                        .BackColour_1 = MyTheme.UserColourButtonBackColor2
                        .BackColour_2 = MyTheme.UserColourButtonBackColor1
                        .ForeColour = MyTheme.UserColourButtonForeColor
                    End If
                    ' Each page button gets its own Font object. It is not the strip's font, so
                    ' Dispose_Controls frees it on the next load.
                    .Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular)
                    ' Moves right by one button width plus the 10px gap, matching the spacing used
                    ' in the centring formula.
                    _NewLeft = _NewLeft + (Button_Height + Top)
                    AddHandler .Button_Selected, AddressOf Me.Obj_PageButton_Selected
                End With

                If _LenC > 1 Then
                    Flp_Page.Controls.Add(Btn_Page)
                    ' Called after the button is added, so it already has its parent when it sets
                    ' itself up.
                    Btn_Page.On_CreateControl()
                End If
            Next
            Call Fill_Buttons(1)
        Catch ex As Exception
            ShowErrorMsg(ex.Message, "Panel-Load_Controls")
        End Try
    End Sub

    ''' <summary>
    ''' Builds exactly Rows_Count times Columns_Count buttons for the 1-based page, all the same
    ''' size. Slots past the last row become placeholders, so a page beyond the data shows only
    ''' placeholders.
    ''' </summary>
    Private Sub Fill_Buttons(ByVal _CurPage As Integer)
        Dim _Width As Integer 'Button Width
        Dim _Height As Integer 'Button Heught
        Dim _tWidth As Integer
        Dim _tHeight As Integer
        ' This is the 5px margin set in the constructor, used as the gap between buttons and at
        ' the edges.
        Dim _Margin As Integer = Flp_Item.Margin.Bottom
        Dim _From As Integer 'Start From Item
        Dim _To As Integer 'End To Item
        Dim _IBTNCount As Integer 'Button Count
        Try
            _tHeight = Flp_Item.ClientSize.Height - 1
            _tWidth = Flp_Item.ClientSize.Width - 1

            ' Example: a 401px-wide area gives _tWidth 400. With 4 columns, removing the two edges
            ' leaves 390, removing the three inner gaps leaves 375, and 375 / 4 is 93.75 before it
            ' is converted to an integer.
            _Width = Get_Int_From_Double((_tWidth - (_Margin * IIf(Columns_Count > 1, 2, 1))), False) 'Calculate Button Width
            _Width = Get_Int_From_Double(_Width - (_Margin * (Columns_Count - 1)), False)
            _Width = Get_Int_From_Double(_Width / Columns_Count, False)

            ' One extra margin is reserved when the page strip is visible, so the grid stays clear
            ' of it.
            _Height = Get_Int_From_Double((_tHeight - (_Margin * IIf(Flp_Page.Visible, 2, 1))), False) 'Calculate Button Height
            _Height = Get_Int_From_Double(_Height - (_Margin * (Rows_Count - 1)), False)
            _Height = Get_Int_From_Double(_Height / Rows_Count, False)

            _IBTNCount = Rows_Count * Columns_Count
            ' Example: page 3 at 4x4 covers row indexes 32 to 47.
            _From = _IBTNCount * (_CurPage - 1)
            _To = _From + (_IBTNCount - 1)

            ' The previous page's buttons and their own fonts are freed before the new page is
            ' built.
            Call Dispose_Controls(Flp_Item)
            Flp_Item.Controls.Clear()
            For i As Integer = _From To _To
                Btn_Cls = New Cls_Button
                With Btn_Cls
                    ' A placeholder is named "<<Empty>>" and has Item_Code "-99". It gets no DView
                    ' of its own, but it still gets colours, size and the Button_Selected handler.
                    If i > Prop_Tmp_Dv.Count - 1 Then
                        .Name = "<<Empty>>"
                        .Item_Code = "-99"
                    Else
                        If Panel_Type = Enum_ButtonType.Category Then
                            .Name = Prop_Tmp_Dv(i)("Maj_Code") & ""
                            .Item_Code = Prop_Tmp_Dv(i)("Maj_Code") & ""
                            ' ToTable copies DView's current rows into a new table, so each
                            ' button's view is independent of DView. Category buttons list their
                            ' items sorted by Item_Order.
                            .DView = New DataView(DView.ToTable, "Maj_Code = '" & .Name & "'", "Item_Order", DataViewRowState.CurrentRows)

                            .Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular)
                            ' With more than one column, the 12pt font just created is replaced by
                            ' a 9pt font with auto-shrink turned on.
                            If Columns_Count > 1 Then
                                .Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular)
                                .IsAutoShrink = True
                            End If

                        ElseIf Panel_Type = Enum_ButtonType.Action Then
                            .Name = Prop_Tmp_Dv(i)("Func_Code") & ""
                            .Item_Code = Prop_Tmp_Dv(i)("Func_Code") & ""
                            .DView = New DataView(DView.ToTable, "Func_Code = '" & .Name & "'", "", DataViewRowState.CurrentRows)
                            .Font = New System.Drawing.Font("Verdana", 10.0!, System.Drawing.FontStyle.Regular)
                        ElseIf Panel_Type = Enum_ButtonType.Denomination Then
                            ' The amount is matched as a quoted string in the row filter, in the
                            ' same way as the text keys.
                            .Name = Prop_Tmp_Dv(i)("Denom_Amt") & ""
                            .Item_Code = Prop_Tmp_Dv(i)("Denom_Amt") & ""
                            .DView = New DataView(DView.ToTable, "Denom_Amt = '" & .Name & "'", "", DataViewRowState.CurrentRows)
                            .Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular)
                        ElseIf Panel_Type = Enum_ButtonType.Tender_Type Then
                            .Name = Prop_Tmp_Dv(i)("Tid_Pk") & ""
                            .Item_Code = Prop_Tmp_Dv(i)("Tid_Pk") & ""
                            .DView = New DataView(DView.ToTable, "Tid_Pk = '" & .Name & "'", "", DataViewRowState.CurrentRows)
                            .Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular)
                            .Selling_Position = Enum_Selling_Position.Bottom
                        ElseIf Panel_Type = Enum_ButtonType.Table Then
                            .Name = Prop_Tmp_Dv(i)("Table_No") & ""
                            .Item_Code = Prop_Tmp_Dv(i)("Table_No") & ""
                            .DView = New DataView(DView.ToTable, "Table_No = '" & .Name & "'", "", DataViewRowState.CurrentRows)
                            .Font = New System.Drawing.Font("Verdana", 20.0!, System.Drawing.FontStyle.Regular)
                            .Selling_Position = Enum_Selling_Position.Bottom
                        ElseIf Panel_Type = Enum_ButtonType.Delivery_Order Then
                            .Name = Prop_Tmp_Dv(i)("Bill_Cust_Code") & ""
                            .Item_Code = Prop_Tmp_Dv(i)("Bill_Cust_Code") & ""
                            .DView = New DataView(DView.ToTable, "Bill_Cust_Code = '" & .Name & "'", "", DataViewRowState.CurrentRows)
                            .Font = New System.Drawing.Font("Verdana", 20.0!, System.Drawing.FontStyle.Regular)
                            .Selling_Position = Enum_Selling_Position.Bottom
                        ElseIf Panel_Type = Enum_ButtonType.Takeaway_Order Then
                            .Name = Prop_Tmp_Dv(i)("Bill_Cust_Code") & ""
                            .Item_Code = Prop_Tmp_Dv(i)("Bill_Cust_Code") & ""
                            .DView = New DataView(DView.ToTable, "Bill_Cust_Code = '" & .Name & "'", "", DataViewRowState.CurrentRows)
                            .Font = New System.Drawing.Font("Verdana", 20.0!, System.Drawing.FontStyle.Regular)
                            .Selling_Position = Enum_Selling_Position.Bottom
                        ElseIf Panel_Type = Enum_ButtonType.Kitchen_Notes Then
                            .Name = Prop_Tmp_Dv(i)("Kn_Code") & ""
                            .Item_Code = Prop_Tmp_Dv(i)("Kn_Code") & ""
                            .DView = New DataView(DView.ToTable, "Kn_Code = '" & .Name & "'", "", DataViewRowState.CurrentRows)
                            .Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular)
                            .Selling_Position = Enum_Selling_Position.Bottom
                        ElseIf Panel_Type = Enum_ButtonType.Steward Then
                            .Name = Prop_Tmp_Dv(i)("Stew_Code") & ""
                            .Item_Code = Prop_Tmp_Dv(i)("Stew_Code") & ""
                            .DView = New DataView(DView.ToTable, "Stew_Code = '" & .Name & "'", "", DataViewRowState.CurrentRows)
                            .Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular)
                            .Selling_Position = Enum_Selling_Position.Bottom
                        ElseIf Panel_Type = Enum_ButtonType.Menu Then
                            .Name = Prop_Tmp_Dv(i)("Menu_Id") & ""
                            .Item_Code = Prop_Tmp_Dv(i)("Menu_Id") & ""
                            .DView = New DataView(DView.ToTable, "Menu_Id = '" & .Name & "'", "", DataViewRowState.CurrentRows)
                            .Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular)
                            .Selling_Position = Enum_Selling_Position.Bottom
                            .ImageFile = Prop_Tmp_Dv(i)("Menu_Image") & ""
                        ElseIf Panel_Type = Enum_ButtonType.SubMenu Then
                            .Name = Prop_Tmp_Dv(i)("Menu_Id") & ""
                            .Item_Code = Prop_Tmp_Dv(i)("Menu_Id") & ""
                            .DView = New DataView(DView.ToTable, "Menu_Id = '" & .Name & "'", "", DataViewRowState.CurrentRows)
                            .Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular)
                            .Selling_Position = Enum_Selling_Position.Bottom
                            .ImageFile = Prop_Tmp_Dv(i)("Menu_Image") & ""
                        ElseIf Panel_Type = Enum_ButtonType.Product Then
                            ' Unlike the other types, Name holds the item's own code while
                            ' Item_Code holds its category's Maj_Code. The filter on the next
                            ' lines uses Name.
                            .Name = Prop_Tmp_Dv(i)("Item_Code") & ""
                            .Item_Code = Prop_Tmp_Dv(i)("Maj_Code") & ""
                            .DView = New DataView(DView.ToTable, "Item_Code = '" & .Name & "'", "", DataViewRowState.CurrentRows)
                            .Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Regular)
                            .IsAutoShrink = True
                        End If
                    End If

                    ' These category colours are the defaults. Category, and any type without a
                    ' branch below, keeps them.
                    .BackColour_1 = MyTheme.UserColourCategoryBackColor1
                    .BackColour_2 = MyTheme.UserColourCategoryBackColor2
                    .ForeColour = MyTheme.UserColourCategoryForeColor
                    .Button_Type = Panel_Type
                    .Item_Position = Enum_Item_Position.Middle

                    If Panel_Type = Enum_ButtonType.Product Then 'This is a Product Button
                        .BackColour_1 = MyTheme.UserColourButtonBackColor1
                        .BackColour_2 = MyTheme.UserColourButtonBackColor2
                        .ForeColour = MyTheme.UserColourButtonForeColor
                        .Item_Position = Enum_Item_Position.Bottom
                        .Selling_Position = Enum_Selling_Position.Bottom
                    ElseIf Panel_Type = Enum_ButtonType.Action Then
                        .BackColour_1 = MyTheme.UserColourFunctionBackColor1
                        .BackColour_2 = MyTheme.UserColourFunctionBackColor2
                        .ForeColour = MyTheme.UserColourFunctionForeColor
                    ElseIf Panel_Type = Enum_ButtonType.Denomination Then
                        .BackColour_1 = MyTheme.UserColourDenomBackColor1
                        .BackColour_2 = MyTheme.UserColourDenomBackColor2
                        .ForeColour = MyTheme.UserColourDenomForeColor
                    ElseIf Panel_Type = Enum_ButtonType.Tender_Type Then
                        .BackColour_1 = MyTheme.UserColourTenderBackColor1
                        .BackColour_2 = MyTheme.UserColourTenderBackColor2
                        .ForeColour = MyTheme.UserColourTenderForeColor
                    ElseIf Panel_Type = Enum_ButtonType.Table Then
                        .BackColour_1 = MyTheme.UserColourTableAvailBackColor1
                        .BackColour_2 = MyTheme.UserColourTableAvailBackColor2
                        .ForeColour = MyTheme.UserColourTableAvailForeColor

                        ' The status comes from the first row of the button's own filtered view. A
                        ' value of 2 selects the occupied colours, 3 selects the payment colours,
                        ' and anything else, including a blank value that Val turns into 0, keeps
                        ' the available colours.
                        If .DView.Count > 0 Then
                            If Val(.DView(0)("Table_Status") & "") = 2 Then  'Fill Table is Ocupied
                                .BackColour_1 = MyTheme.UserColourTableOcuBackColor1
                                .BackColour_2 = MyTheme.UserColourTableOcuBackColor2
                                .ForeColour = MyTheme.UserColourTableOcuForeColor
                            ElseIf Val(.DView(0)("Table_Status") & "") = 3 Then  'Payment Table
                                .BackColour_1 = MyTheme.UserColourTablePaymBackColor1
                                .BackColour_2 = MyTheme.UserColourTablePaymBackColor2
                                .ForeColour = MyTheme.UserColourTablePaymForeColor
                            End If
                        End If
                    ElseIf Panel_Type = Enum_ButtonType.Delivery_Order Then
                        .BackColour_1 = MyTheme.UserColourTableAvailBackColor1
                        .BackColour_2 = MyTheme.UserColourTableAvailBackColor2
                        .ForeColour = MyTheme.UserColourTableAvailForeColor
                    ElseIf Panel_Type = Enum_ButtonType.Takeaway_Order Then
                        .BackColour_1 = MyTheme.UserColourTableAvailBackColor1
                        .BackColour_2 = MyTheme.UserColourTableAvailBackColor2
                        .ForeColour = MyTheme.UserColourTableAvailForeColor
                    ElseIf Panel_Type = Enum_ButtonType.Kitchen_Notes Then
                        .BackColour_1 = MyTheme.UserColourKitchenNoteBackColor1
                        .BackColour_2 = MyTheme.UserColourKitchenNoteBackColor2
                        .ForeColour = MyTheme.UserColourKitchenNoteForeColor
                    ElseIf Panel_Type = Enum_ButtonType.Steward Then
                        .BackColour_1 = MyTheme.UserColourStewBackColor1
                        .BackColour_2 = MyTheme.UserColourStewBackColor2
                        .ForeColour = MyTheme.UserColourStewForeColor
                    ElseIf Panel_Type = Enum_ButtonType.Menu Then
                        .BackColour_1 = MyTheme.UserColourMenuBackColor1
                        .BackColour_2 = MyTheme.UserColourMenuBackColor2
                        .ForeColour = MyTheme.UserColourMenuForeColor
                        .Item_Position = Enum_Item_Position.Bottom
                        .Selling_Position = Enum_Selling_Position.Right
                    ElseIf Panel_Type = Enum_ButtonType.SubMenu Then
                        .BackColour_1 = MyTheme.UserColourSubMenuBackColor1
                        .BackColour_2 = MyTheme.UserColourSubMenuBackColor2
                        .ForeColour = MyTheme.UserColourSubMenuForeColor
                        .Item_Position = Enum_Item_Position.Bottom
                        .Selling_Position = Enum_Selling_Position.Right
                    End If
                    ' Every button on the page gets the same width and height, computed above.
                    .IsGradient = True
                    .Width = _Width
                    .Height = _Height
                    AddHandler .Button_Selected, AddressOf Me.Obj_Button_Selected
                End With
                ' Buttons are added in row order, so row index i lands in the same position on
                ' every page.
                Flp_Item.Controls.Add(Btn_Cls)
                ' Called only after the button is added to Flp_Item, so it already has its parent
                ' when it sets itself up.
                Btn_Cls.On_CreateControl()
            Next
        Catch ex As Exception
            ' A failure part-way through leaves the buttons already added on screen and reports
            ' the message instead of throwing.
            ShowErrorMsg(ex.Message, "Panel-Fill_Buttons")
        End Try
    End Sub

End Class
