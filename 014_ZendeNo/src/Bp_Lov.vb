' Bp_Lov is a user control that shows rows from a SQL query, a table name or a DataView in the
' master grid Mast_Lov, and it fires events when the user picks rows. Above the grid is a search
' row: TxtSearch, a sort-column combo and a refresh button. A one-column grid, Child_Lov, shows
' extra detail for the current row. Display and Fill_Lov pass all of the control's settings to
' Fill_DataView_DG. Header clicks, combo picks and text searches then work on Temp_DataView, whose
' Sort decides which column the search matches. Keys typed in TxtSearch drive everything: typing
' moves the current row, arrow keys navigate, Enter or a left double-click raises Selected and
' Selected_ByRow, and Insert or a doubled space toggles rows in a multi-select list. Two guard
' flags, Allow_RowCol_Change and Allow_Combo_Selection, are switched off while the code itself
' moves rows or sets the combo, so those handlers don't run again.
Imports System.Math
Imports System.windows.forms
Imports System.Data
Imports System.Linq
Imports C1.Win.C1Report
Imports ZendeNo.Cls_ColorTheme.Color_Theme

Public Class Bp_Lov
    Private MyTheme As Cls_ColorTheme = New Cls_ColorTheme
    ''' <summary>
    ''' Name of the column last sorted ascending by a header click or combo pick. A second click on
    ''' the same column clears it, so the third click starts again at ascending.
    ''' </summary>
    Private OldColumn As String                             ' varibale tfakkar akher column eli t3mlo sort
    ''' <summary>
    ''' Guard read by the RowEnter handler. Code that moves the current row itself sets it False
    ''' first and True afterwards, so the handler neither refills Child_Lov nor resyncs the sort
    ''' field in the middle of that move. SubNew starts it as True.
    ''' </summary>
    Dim Allow_RowCol_Change As Boolean                      ' Loock ma y7slsh loop 3and t8иyir column aw row
    ''' <summary>
    ''' Starts False and is set True only by Set_CmbSearch_Text. Combo picks are therefore ignored
    ''' until a sort field has been shown once, and it is held False while that method writes the
    ''' combo text, so that write is not treated as a user pick.
    ''' </summary>
    Private Allow_Combo_Selection As Boolean                ' Loock 3shn ma y3mlsh Refresh lmasta lma bgmb index mn table

    ''' <summary>
    ''' MouseButtons value from the last MouseDown on the grid. The double-click handler reads it so
    ''' that only a left double-click selects.
    ''' </summary>
    Private ClikedMouseButton As Integer
    Private Temp_DataView As DataView                       ' lmasta
    Private Prop_Sql As String                              ' property lklm3mby lma kont btsrhha mn data view
    Private Prop_DataTableName As String                    ' property lklm3mby lma kont btsrhha mn data view
    Private Prop_Field_Caption As String                    ' Property bt7tawe 3la ismaa card eli 3awz ttexam
    Private Prop_Field_width As String                      ' Property bt7tawe 3la ismaa card eli 3awz ttexam
    Private Prop_Field_FiltCond As String                   ' Property bt7tawe 3la ismaa card eli 3awz t3mlo filter fl started condition
    Private Prop_Sort_Field As String                       ' Property bt7tawe 3la ismaa card eli 3awz tt3mlo sort fl beganing
    Private Prop_Sort_Order_Field As String                 ' Property bt7tawe 3la ismaa card eli 3awz tt3mlo sort fl beganing
    Private Prop_DataView As DataView                       ' Property bt7tawe 3la ismaa card eli 3awz tt3mlo sort fl beganing
    Private Prop_ChildLOV_AlignLeft As Boolean
    Private Prop_DisplayFormat As Boolean = True            ' MAsla7ya t4grb hgok el programer 3awz LOV mn 3yrha FOrmating
    Private Prop_Display_SearchFilter As Boolean = False
    Private Prop_Allow_Delete As Boolean = False
    Private Prop_Allow_Ctrl_Enter As Boolean = False        ' Lma bgb values b Ctrl+enter option de ht5l el values mn 8er المعترهة fl selected
    Private Prop_Show_SortingColumn As Boolean = True
    Private Prop_Show_Search As Boolean = True
    Private Prop_DefMultiSelect_Field As String
    Private Prop_MultiSelect_Field As String                ' malhasc lsa bsbbo btshal fl startup t3rf tali el multiselect Rows wala la??
    ''' <summary>
    ''' Selected keys are stored as &lt;&lt;key&gt;&gt; tokens joined with no separator, so
    ''' "&lt;&lt;7&gt;&gt;&lt;&lt;12&gt;&gt;" means keys 7 and 12. The empty string means nothing is
    ''' selected. The code tests it with &lt;&gt; "" and Replace, so it must never become Nothing.
    ''' </summary>
    Private Prop_Selected_Rows As String = "" ' define as not nothing
    Private Prop_Show_Data_not_Found As Boolean = False
    Private Prop_Touch_Screen As Boolean = False
    Private Prop_Return_By_Rows As Boolean = False          ' If true - Return select rows in dataGridViewRow else as Prop_Selected_Rows as string
    ''' <summary>
    ''' Last result of Get_Return_Object. It is a DataGridViewRow in single-select mode, a
    ''' comma-separated key string in multi-select mode, or the grid's SelectedRows collection when
    ''' Return_By_Rows is on.
    ''' </summary>
    Private Prop_DataGridViewRow As Object
    Private Prop_Regional_FieldName As String
    Private Prop_Regional_Lang As String
    Private Prop_Regional_FontSize As Integer
    Private Prop_Auto_Expand As Boolean = False             ' Auto Expand
    ''' <summary>
    ''' Full height saved by the Height setter. Set_AutoExpand restores the control to it, so it
    ''' stays 0 until Height has been set through this class.
    ''' </summary>
    Private Prop_Height As Integer

    Public Event Scrolling(ByVal sender As Object)
    ''' <summary>
    ''' Selected and Selected_ByRow are always raised as a pair, Selected first. For Selected_ByRow
    ''' the sender is Get_Return_Object's result, not the control, and the control's Name comes in
    ''' the second argument.
    ''' </summary>
    Public Event Selected(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event Selected_ByRow(ByVal sender As Object, ByVal LOV_Name As String, ByVal e As System.EventArgs) ' Return selected rows in data grid view row
    Public Event Deleted(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' Lays out the search row from right to left. The combo sits 3 px inside Pan_Top's right edge,
    ''' then the label and the refresh button each sit 3 px left of the previous control, and
    ''' TxtSearch takes what remains. Example: width 400 gives a Pan_Top of 399, so a 100 px combo
    ''' starts at 296. With ChildLOV_AlignLeft the grid gets only 65% of the width (400 * 0.65 - 1 =
    ''' 259), which leaves room for Child_Lov on its right.
    ''' </summary>
    Public Overloads Property Width As Long ' override the original property to add some functions
        Get
            Return MyBase.Width
        End Get
        Set(value As Long)
            MyBase.Width = value
            Me.Mast_Lov.Width = value - 1           ' 1 mn 3shen el border eli hwa fixedSingle
            If Prop_ChildLOV_AlignLeft Then Me.Mast_Lov.Width = value * 0.65 - 1
            Me.Pan_Top.Width = value - 1
            With Me.CmbSearch
                .Left = Pan_Top.Width - .Width - 3
            End With
            With Me.LblSearchBy
                .Left = CmbSearch.Left - .Width - 3
            End With
            With Me.BtnRefresh
                .Left = LblSearchBy.Left - .Width - 3
                ' With the sort combo hidden, the refresh button moves to the combo's right edge,
                ' and the search box below stretches right up to it without the 8 px gap.
                If Not Prop_Show_SortingColumn Then .Left = CmbSearch.Left + CmbSearch.Width - .Width
            End With
            With Me.TxtSearch
                .Width = BtnRefresh.Left - .Left - 8        ' 8 mn 3shen el padding fl pan_top
                If Not Prop_Show_SortingColumn Then .Width = BtnRefresh.Left - .Left
            End With
            Allign_ChildLov()
        End Set
    End Property

    ''' <summary>
    ''' The grid fills from its own Top down to the new bottom edge, and the value is kept in
    ''' Prop_Height for Set_AutoExpand. Allign_ChildLov then moves Child_Lov so its bottom stays on
    ''' the grid's bottom.
    ''' </summary>
    Public Overloads Property Height As Long ' override the original property to add some functions
        Get
            Return MyBase.Height
        End Get
        Set(value As Long)
            MyBase.Height = value
            Prop_Height = value
            Me.Mast_Lov.Height = value - Mast_Lov.Top
            Allign_ChildLov()
        End Set
    End Property

    ''' <summary>
    ''' Setting True hides the sort combo and switches to the larger touch layout. Setting False
    ''' only stores the flag and does not undo a touch layout already applied.
    ''' </summary>
    Public Property Touch_Screen As Boolean
        Get
            Touch_Screen = Prop_Touch_Screen
        End Get
        Set(value As Boolean)
            Prop_Touch_Screen = value
            If Prop_Touch_Screen Then
                Prop_Show_SortingColumn = False
                Desgin_Touch_Screen()
            End If

        End Set
    End Property
    Public Property Sql_Query As String
        Get
            Sql_Query = Prop_Sql
        End Get
        Set(value As String)
            Prop_Sql = value
        End Set
    End Property
    Public Property Sql_DataView As DataView
        Get
            Sql_DataView = Prop_DataView
        End Get
        Set(value As DataView)
            Prop_DataView = value
        End Set
    End Property
    Public Property DataTableName As String
        Get
            DataTableName = Prop_DataTableName
        End Get
        Set(value As String)
            Prop_DataTableName = value
        End Set
    End Property
    Public Property Column_Caption As String
        Get
            Column_Caption = Prop_Field_Caption
        End Get
        Set(value As String)
            Prop_Field_Caption = value
        End Set
    End Property
    Public Property Column_Width As String
        Get
            Column_Width = Prop_Field_width
        End Get
        Set(value As String)
            Prop_Field_width = value
        End Set
    End Property
    Public Property Default_Filter As String
        Get
            Default_Filter = Prop_Field_FiltCond
        End Get
        Set(value As String)
            Prop_Field_FiltCond = value
        End Set
    End Property
    Public Property Column_Sort As String
        Get
            Column_Sort = Prop_Sort_Field
        End Get
        Set(value As String)
            Prop_Sort_Field = value
        End Set
    End Property
    Public Property Column_Sort_Order As String
        Get
            Column_Sort_Order = Prop_Sort_Order_Field
        End Get
        Set(value As String)
            Prop_Sort_Order_Field = value
        End Set
    End Property
    ''' <summary>
    ''' The setter stores the key column in both fields. After Fill_Lov inserts the check-box
    ''' column, Prop_MultiSelect_Field names "Select" while Prop_DefMultiSelect_Field still names
    ''' the key column. The getter returns the key column, and an empty value means single-select
    ''' mode.
    ''' </summary>
    Public Property Column_MultiSelect As String
        Get
            Column_MultiSelect = Prop_DefMultiSelect_Field
        End Get
        Set(value As String)
            Prop_MultiSelect_Field = value
            Prop_DefMultiSelect_Field = Prop_MultiSelect_Field
        End Set
    End Property
    ''' <summary>
    ''' The getter turns the token list into a comma list. For
    ''' "&lt;&lt;7&gt;&gt;&lt;&lt;12&gt;&gt;", replacing "&gt;&gt;&lt;&lt;" gives
    ''' "&lt;&lt;7,12&gt;&gt;", and stripping the brackets gives "7,12". The setter stores the value
    ''' as given, so callers must pass the &lt;&lt;key&gt;&gt; form.
    ''' </summary>
    Public Property Selected_Rows As String
        Get
            Dim temp As String = Prop_Selected_Rows
            temp = temp.Replace(">><<", ",")
            temp = temp.Replace("<<", "")
            temp = temp.Replace(">>", "")
            Selected_Rows = temp
        End Get
        Set(value As String)
            Prop_Selected_Rows = value
        End Set
    End Property
    Public Property Show_Data_not_Found As Boolean
        Get
            Show_Data_not_Found = Prop_Show_Data_not_Found
        End Get
        Set(value As Boolean)
            Prop_Show_Data_not_Found = value
        End Set
    End Property
    ''' <summary>
    ''' Returns the Temp_DataView reference itself. Changing its Sort or RowFilter from outside
    ''' changes the view the search and the header sorting work on.
    ''' </summary>
    Public ReadOnly Property Get_DataView As DataView
        Get
            Get_DataView = Temp_DataView
        End Get
    End Property
    Public Property DisplayFormat As Boolean ' Unformat Property اللى هتخليه يشوف عادى وما يعملش أى تلوين للمكتوب
        Get
            DisplayFormat = Prop_DisplayFormat
        End Get
        Set(value As Boolean)
            Prop_DisplayFormat = value
        End Set
    End Property
    Public Property Display_SearchFilter As Boolean ' تخلي كل الحروف اللي بدأ بيها السيرش تبقى بلون مختلف
        Get
            Display_SearchFilter = Prop_Display_SearchFilter
        End Get
        Set(value As Boolean)
            Prop_Display_SearchFilter = value
        End Set
    End Property
    Public Property Allow_Delete As Boolean ' تخليك تفعل إمكانية إنك تبعت events 
        Get
            Allow_Delete = Prop_Allow_Delete
        End Get
        Set(value As Boolean)
            Prop_Allow_Delete = value
        End Set
    End Property
    Public Property Allow_Ctrl_Enter As Boolean ' تخليك إنك تبعت events 
        Get
            Allow_Ctrl_Enter = Prop_Allow_Ctrl_Enter
        End Get
        Set(value As Boolean)
            Prop_Allow_Ctrl_Enter = value
        End Set
    End Property
    Public Property Show_Search As Boolean ' إختياري إنك تظهر البحث ولا بلاش
        Get
            Show_Search = Prop_Show_Search
        End Get
        Set(value As Boolean)
            Prop_Show_Search = value
            ' Assigning Me.Height its own value runs the Height setter again. That resizes the
            ' grid to fill the space below its new Top and realigns Child_Lov.
            If Prop_Show_Search Then
                Pan_Top.Visible = True
                Mast_Lov.Top = Pan_Top.Top + Pan_Top.Height
                Me.Height = MyBase.Height
            Else
                Pan_Top.Visible = False
                Mast_Lov.Top = Pan_Top.Top
                Me.Height = MyBase.Height
            End If

        End Set
    End Property
    Public Property Show_SortingColumn As Boolean ' إختياري إنك تظهر البحث ولا بلاش
        Get
            Show_SortingColumn = Prop_Show_SortingColumn
        End Get
        Set(value As Boolean)
            Prop_Show_SortingColumn = value
            ' These positions leave out the 3 px gaps the Width setter uses, so the layout can
            ' differ slightly until Width is set again.
            If value Then ' Show Search
                With BtnRefresh
                    .Left = LblSearchBy.Left - .Width
                End With
                With TxtSearch
                    CmbSearch.Visible = True
                    LblSearchBy.Visible = True
                    .Width = BtnRefresh.Left - .Left
                End With
            Else
                With BtnRefresh
                    .Left = CmbSearch.Left + CmbSearch.Width - .Width
                End With
                With TxtSearch
                    CmbSearch.Visible = False
                    LblSearchBy.Visible = False
                    .Width = BtnRefresh.Left - .Left
                End With
            End If
        End Set
    End Property
    Public Property Return_By_Rows As Boolean ' If true - Return select rows in dataGridViewRow else as Prop_Selected_Rows as string
        Get
            Return_By_Rows = Prop_Return_By_Rows
        End Get
        Set(value As Boolean)
            Prop_Return_By_Rows = value
        End Set
    End Property
    Public Property ChildLOV_AlignLeft As Boolean
        Get
            ChildLOV_AlignLeft = Prop_ChildLOV_AlignLeft
        End Get
        Set(value As Boolean)
            Prop_ChildLOV_AlignLeft = value
        End Set
    End Property
    Public Property Regional_FieldName As String
        Get
            Regional_FieldName = Prop_Regional_FieldName
        End Get
        Set(value As String)
            Prop_Regional_FieldName = value
        End Set
    End Property
    Public Property Regional_Language As String
        Get
            Regional_Language = Prop_Regional_Lang
        End Get
        Set(value As String)
            Prop_Regional_Lang = value
        End Set
    End Property
    Public Property Regional_Language_FontSize As Integer
        Get
            Regional_Language_FontSize = Prop_Regional_FontSize
        End Get
        Set(value As Integer)
            Prop_Regional_FontSize = value
        End Set
    End Property
    Public Property Auto_Expand As Boolean
        Get
            Auto_Expand = Prop_Auto_Expand
        End Get
        Set(value As Boolean)
            Prop_Auto_Expand = value
        End Set
    End Property
    ''' <summary>
    ''' The default colour is set before InitializeComponent, so SubNew can read MyTheme's colours.
    ''' </summary>
    Public Sub New()
        MyTheme.UserColourTheme = Def_MyColour
        Me.InitializeComponent()
        SubNew()
    End Sub
    ''' <summary>
    ''' The given theme replaces the default only when it differs from Def_MyColour.
    ''' </summary>
    Public Sub New(Mytheme_Colour As Cls_ColorTheme.Color_Theme)
        MyTheme.UserColourTheme = Def_MyColour
        If (Mytheme_Colour <> Def_MyColour) Then MyTheme.UserColourTheme = Mytheme_Colour
        Me.InitializeComponent()
        SubNew()
    End Sub
    Private Sub SubNew()
        ' Add any initialization after the InitializeComponent() call.
        With Me
            .BackColor = MyTheme.UserColourBackColor
        End With
        With Mast_Lov
            .ScrollBars = System.Windows.Forms.ScrollBars.None
            .ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            .ColumnHeadersHeight = 24
            .Font = New Font("Verdana", 8)
            .AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.None
            .EnableHeadersVisualStyles = False
            With .AlternatingRowsDefaultCellStyle
                .BackColor = MyTheme.UserColourGridAlternateRow2Color
            End With

        End With
        With TxtSearch
            ' A Tag of "-1" tells TxtSearch_TextChanged to search by the typed text. Any other
            ' numeric Tag is used as the row index to jump to.
            Me.TxtSearch.Tag = "-1"
            .Top = 2
        End With
        With Child_Lov
            .ScrollBars = System.Windows.Forms.ScrollBars.Vertical
            .ColumnHeadersVisible = False
            .ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            .ColumnCount = 1
            .EnableHeadersVisualStyles = False
            .RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
            .RowHeadersVisible = True
            .RowHeadersDefaultCellStyle.Padding = New System.Windows.Forms.Padding(1)
            .Font = New Font("Verdana", 8)

        End With
        Allow_RowCol_Change = True
        With Child_Lov
            .Height = 135
        End With
    End Sub
    ''' <summary>
    ''' Docks a 40 px search panel at the top, sizes the button and the search box to the label's
    ''' height, and hides the sort label and combo. It also raises the row and header heights to 30
    ''' px so rows are easier to tap.
    ''' </summary>
    Private Sub Desgin_Touch_Screen()
        With Pan_Top
            .Height = 40
            .Dock = System.Windows.Forms.DockStyle.Top
        End With
        With Mast_Lov
            .Top = Pan_Top.Top + Pan_Top.Height
            ' Assigning the height to itself re-runs the Height setter, so the grid fills the
            ' space below the taller panel.
            Me.Height = MyBase.Height
        End With
        With LblSearch
            .Height = Pan_Top.ClientSize.Height - (.Top * 2)
        End With
        With BtnRefresh
            .Height = LblSearch.Height
            .Width = .Height
            .Left = CmbSearch.Left + CmbSearch.Width - .Width
            .Font = New Font("Webdings", 16, FontStyle.Regular)
            .Text = "r"
        End With
        With TxtSearch
            .Height = LblSearch.Height
            .Width = BtnRefresh.Left - .Left
            .Font = New Font("Verdana", 16, FontStyle.Regular)
            .BringToFront()
        End With
        With LblSearchBy
            .Visible = False
        End With
        With CmbSearch
            .Visible = False
        End With
        With Mast_Lov
            .RowTemplate.MinimumHeight = 30
            .ColumnHeadersHeight = 30
        End With
        Allign_ChildLov()
    End Sub
    ''' <summary>
    ''' By default Child_Lov is as wide as the grid, with its bottom edge on the grid's bottom. Its
    ''' column takes 85% of the width and the row headers 15%; a width of 399 gives 339 and 60 after
    ''' Integer rounding. With ChildLOV_AlignLeft it instead sits right of the grid, overlapping its
    ''' border by 1 px, reaching to Pan_Top's right edge at the grid's full height.
    ''' </summary>
    Private Sub Allign_ChildLov()
        With Child_Lov
            .Width = Mast_Lov.Width
            .Columns(0).Width = .Width * 0.85
            .RowHeadersWidth = .Width * 0.15
            .Top = Mast_Lov.Top + Mast_Lov.Height - .Height
        End With
        If Prop_ChildLOV_AlignLeft Then
            With Child_Lov
                .Left = Mast_Lov.Left + Mast_Lov.Width - 1
                .Width = Pan_Top.Width - .Left
                .Columns(0).Width = .Width * 0.85
                .Top = Mast_Lov.Top
                .Height = Mast_Lov.Height
            End With
        End If

    End Sub
    ''' <summary>
    ''' Applies the theme to the whole control, then removes the grid's cell borders. The order
    ''' matters: SetThemes runs first, so the border setting made afterwards is the one that stays.
    ''' </summary>
    Public Sub SetTheme()
        Try
            MyTheme.SetThemes(Me, True, False)                ' will set form theme including Background Color.
            With Mast_Lov
                .CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
            End With

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "SetTheme", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Collapses an auto-expanding control, reloads the rows with the configured sort, and then,
    ''' only when rows exist, fits the grid above Child_Lov and fills the child for the current row.
    ''' In touch mode the search text is cleared first.
    ''' </summary>
    Public Sub Display() ' Just Display LOV with a given Query or data table or Dataview
        Try
            If Prop_Touch_Screen Then
                TxtSearch.Text = ""
                TxtSearch.Focus()
            End If
            If Prop_Auto_Expand Then Set_AutoExpand(False)
            Fill_Lov(Prop_Sort_Field, Prop_Sort_Order_Field)

            If Mast_Lov.RowCount <= 0 Then Exit Sub

            With Child_Lov
                If .Enabled Then
                    ' When Child_Lov sits below, the grid shrinks so that its bottom overlaps the
                    ' child's top by 1 px. Example: grid Top 30 and child Top 200 give a grid
                    ' height of 171.
                    If Not Prop_ChildLOV_AlignLeft Then Mast_Lov.Height = .Top - Mast_Lov.Top + 1  ' +1 m3rfsh leh bas la2 khaly bysghar talata bkson mn T5yb
                    If Not Mast_Lov.CurrentRow Is Nothing Then Fill_Child_Lov(Mast_Lov.CurrentCell.RowIndex())
                End If
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Display", ex)
        End Try
    End Sub
    ''' <summary>
    ''' In single-select mode it returns the current DataGridViewRow. In multi-select mode it
    ''' returns Nothing when no key is selected, otherwise the keys as a comma string, or, with
    ''' Return_By_Rows, the grid's SelectedRows after each key's row has been selected.
    ''' </summary>
    Private Function Get_Return_Object() As Object
        Try
            With Mast_Lov
                If Column_MultiSelect = "" Then
                    If .Rows.Count > 0 Then Prop_DataGridViewRow = .Rows(.CurrentRow.Index)
                Else
                    Dim tempDataView As DataView = New DataView ' We need this temp Data View to get a mutch faster for Froze rows
                    Dim index As Integer
                    Dim temp As String = Selected_Rows
                    If temp = "" Then Return Nothing
                    temp = temp.Replace(">><<", ",")        ' Temp use the selected row with >><< as each
                    temp = temp.Replace("<<", "")
                    temp = temp.Replace(">>", "")
                    Prop_DataGridViewRow = temp

                    If Prop_Return_By_Rows Then
                        Dim tempary() As String = temp.Split(CChar(",")).ToArray()
                        ' Each key is looked up with DataView.Find, which needs the view sorted by
                        ' the key column; hence the Sort on Column_MultiSelect. The position Find
                        ' returns is used directly as the grid row index.
                        Array.Sort(tempary) ' Sort the array as the selected rows sorted by Prop_MultiSelect_Field as a string
                        .MultiSelect = True '  As we need to sellect all the selected rows we will work with multi select row = true
                        tempDataView = Get_DataView
                        ' This is the same Temp_DataView object, so clearing its filter and
                        ' sorting it by the key column also changes the view behind the search.
                        tempDataView.RowFilter = "" '  will set the filter to blank
                        tempDataView.Sort = Column_MultiSelect '  will set the sort by The MultiSelect Field 
                        .ClearSelection()
                        For index = 0 To tempary.Length - 1
                            Dim Rowindex As Integer = tempDataView.Find(tempary(index))
                            .Rows(Rowindex).Selected = True
                        Next
                        Prop_DataGridViewRow = .SelectedRows
                    End If
                End If
            End With

            Return Prop_DataGridViewRow
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Get_Return_Object", ex)
            Return Prop_DataGridViewRow
        End Try
    End Function
    ''' <summary>
    ''' Acts only on user picks: the guard flag and the ActiveControl check skip changes made by
    ''' code. It matches the picked header text to a column, sorts Temp_DataView ascending by it and
    ''' records it in OldColumn, so a header click on that column next sorts descending.
    ''' </summary>
    Private Sub CmbSearch_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles CmbSearch.SelectionChangeCommitted
        Try
            If Not Allow_Combo_Selection Then Exit Sub
            If LCase(Me.ActiveControl.Name) <> LCase(CmbSearch.Name) Then Exit Sub ' m7tag ashof fyn Focused 3shan lw hya focused aw mfort8so 3leha
            Dim I As Integer
            With Mast_Lov
                For I = 0 To .ColumnCount - 1
                    If CmbSearch.Text = .Columns(I).HeaderText Then
                        OldColumn = .Columns(I).Name
                        Temp_DataView.Sort = OldColumn
                        With TxtSearch
                            If .Visible = True And .Enabled = True Then .Focus()
                        End With
                        Exit Sub
                    End If
                Next
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "CmbSearch_SelectedIndexChanged", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Selected rows are drawn in a 10 pt font, or 2 pt above the cell's font when a regional field
    ''' is set. When Display_SearchFilter is on, cells in the sort column whose start matches the
    ''' search text are drawn bold and red. In multi-select mode the check-box cell of each selected
    ''' key is shown as ticked.
    ''' </summary>
    Private Sub Mast_Lov_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles Mast_Lov.CellFormatting
        ' in this part he will not unformate the grid 
        If Prop_DisplayFormat = False Then Exit Sub
        Dim MyStyle As New DataGridViewCellStyle, Local_MastLov As DataGridView = sender
        If Local_MastLov.Rows(e.RowIndex).Selected Then
            MyStyle.Font = New Font(Local_MastLov.Font.Name, 10)
            If Prop_Regional_FieldName <> "" Then MyStyle.Font = New Font(e.CellStyle.Font.Name, e.CellStyle.Font.Size + 2)
            e.CellStyle.Font = MyStyle.Font
        End If
        ' In this part he will display The LOV in Search filter Colour (related to search field not sorting)
        If Prop_Display_SearchFilter And TxtSearch.TextLength > 0 And Local_MastLov.Columns(e.ColumnIndex).Name.ToUpper = Temp_DataView.Sort.ToUpper Then ' Grid Not TxtSearch
            ' Mid takes the first TextLength characters and the comparison ignores case. For the
            ' search "ab", "Abc" and "ABD" are highlighted but "xab" is not.
            If Mid(Local_MastLov.Item(e.ColumnIndex, e.RowIndex).Value, 1, TxtSearch.TextLength).ToUpper = TxtSearch.Text.ToUpper Then
                MyStyle.Font = New Font(Local_MastLov.Font.Name, e.CellStyle.Font.Size, FontStyle.Bold)
                MyStyle.ForeColor = Color.Red
                e.CellStyle.Font = MyStyle.Font
                e.CellStyle.ForeColor = MyStyle.ForeColor
            End If
        End If
        ' The tick is worked out from the key list on every paint, so ticks follow the key values
        ' rather than grid positions and survive a re-sort.
        If Prop_Selected_Rows <> "" Then
            If Local_MastLov.Columns(e.ColumnIndex).Name = Prop_MultiSelect_Field Then
                Dim temp As String = Prop_Selected_Rows
                temp = temp.Replace(">><<", ",")
                temp = temp.Replace("<<", "")
                temp = temp.Replace(">>", "")
                Dim temparry() As String = temp.Split(CChar(",")).ToArray()
                Dim I As Integer
                For I = 0 To CInt(temparry.Length) - 1
                    If Local_MastLov.Item(Prop_DefMultiSelect_Field, e.RowIndex).Value & "" = temparry(I) Then
                        e.Value = 1
                    End If
                Next
            End If
        End If
    End Sub
    Private Sub Mast_Lov_ColumnHeaderMouseClick(sender As Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles Mast_Lov.ColumnHeaderMouseClick
        Dim Column As DataGridViewColumn

        Column = Mast_Lov.Columns(e.ColumnIndex)
        Dim myorder As SortOrder
        Dim tempint As Integer = Val(Column.Tag & "")

        Try
            ' A right-click on the "Select" header toggles every row, using the header Tag as the
            ' state: 0 ticks all rows, 1 clears them. tempint is read once before the loop, so all
            ' rows take the same branch. When ticking, each row's existing token is removed before
            ' it is appended, so a key is never listed twice.
            If Column.Name.ToLower = "select".ToLower Then ' lw el column eli m3mol 3leh click select
                If e.Button = Windows.Forms.MouseButtons.Right Then
                    With Mast_Lov
                        For i As Integer = 0 To .RowCount - 1
                            If tempint = 0 Then
                                Prop_Selected_Rows = Replace(Prop_Selected_Rows, "<<" & .Item(Prop_DefMultiSelect_Field, i).Value & "" & ">>", "")
                                .Item(Prop_MultiSelect_Field, i).Value = 1
                                Prop_Selected_Rows &= "<<" & .Item(Prop_DefMultiSelect_Field, i).Value & "" & ">>"

                                If Val(Column.Tag & "") = 0 Then Column.Tag = 1
                            Else
                                .Item(Prop_MultiSelect_Field, i).Value = 0
                                Prop_Selected_Rows = Replace(Prop_Selected_Rows, "<<" & .Item(Prop_DefMultiSelect_Field, i).Value & "" & ">>", "")

                                If Val(Column.Tag & "") = 1 Then Column.Tag = 0
                            End If
                        Next
                    End With
                End If
                Exit Sub
            End If

            ' Clicking column A sorts it ascending, a second click sorts it descending and clears
            ' OldColumn, and a third click sorts it ascending again. Clicking a different column
            ' always starts at ascending.
            If OldColumn <> String.Empty Then
                If OldColumn = Column.Name Then
                    OldColumn = ""
                    myorder = SortOrder.Descending
                Else
                    OldColumn = Column.Name
                    myorder = SortOrder.Ascending
                End If
            Else
                OldColumn = Column.Name
                myorder = SortOrder.Ascending
            End If
            If myorder = SortOrder.Ascending Then
                Temp_DataView.Sort = Column.Name
            Else
                Temp_DataView.Sort = Column.Name & " desc"
            End If
            Set_CmbSearch_Text(Column.Name)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mast_Lov_ColumnHeaderMouseClick", ex)
        End Try
    End Sub
    Private Sub Mast_Lov_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Mast_Lov.MouseDown
        ' Is use to refresh when mouse DoubleClick ??.
        ClikedMouseButton = e.Button
    End Sub
    Private Sub Mast_Lov_DoubleClick(sender As Object, e As EventArgs) Handles Mast_Lov.DoubleClick
        ' A left double-click sends a plain Enter through TxtSearch_KeyDown, so it selects exactly
        ' as Enter does. It does nothing while Allow_Ctrl_Enter is on, because plain Enter then
        ' raises no event.
        If ClikedMouseButton = MouseButtons.Left Then TxtSearch_KeyDown(TxtSearch, New KeyEventArgs(Keys.Enter))
    End Sub
    ''' <summary>
    ''' Focus is sent back to the search box, so typing and navigation keys always reach
    ''' TxtSearch_KeyDown even after the grid is clicked.
    ''' </summary>
    Private Sub Mast_Lov_GotFocus(sender As Object, e As System.EventArgs) Handles Mast_Lov.GotFocus

        With TxtSearch
            If .Visible = True And .Enabled = True Then .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Runs on RowEnter. It refills Child_Lov for the entered row, or for row 0 when there is no
    ''' current row.
    ''' </summary>
    Private Sub Mast_Lov_SelectionChanged(sender As Object, e As DataGridViewCellEventArgs) Handles Mast_Lov.RowEnter
        Try
            If Not Allow_RowCol_Change Then Exit Sub ' Loock 3shn ma y3mlsh loop
            If sender.CurrentRow IsNot Nothing Then ' m5fzsh mstwga3 ann fe ashya 7slt w anta bt3ml refersh f shak anha mst5dmsh
                If Child_Lov.Enabled Then Fill_Child_Lov(e.RowIndex)
            End If
            If sender.CurrentRow Is Nothing Then
                If Child_Lov.Enabled Then Fill_Child_Lov(0)
            End If
            ' When the view has been re-sorted ascending by a column other than Prop_Sort_Field,
            ' that column becomes the new sort field in upper case, so the next Display keeps it.
            ' The combo text is updated to match.
            If (Prop_Sort_Field & "").Trim.ToUpper <> Temp_DataView.Sort.Trim.ToUpper And InStr(Temp_DataView.Sort.Trim.ToUpper, " DESC") = 0 Then
                Prop_Sort_Field = Temp_DataView.Sort.Trim.ToUpper
                Set_CmbSearch_Text(Prop_Sort_Field)
            End If
            RaiseEvent Scrolling(sender)

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Mast_Lov_SelectionChanged", ex)
        End Try
    End Sub
    Private Sub Button_Click(sender As Object, e As EventArgs) Handles BtnRefresh.Click
        Display()
    End Sub
    Public Sub TxtSearch_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TxtSearch.KeyDown
        Try
            Dim Key_Code As Integer
            With Mast_Lov
                ' With Alt, Ctrl or Shift held, only three combinations act: Shift+Enter selects
                ' when Allow_Ctrl_Enter is on, Ctrl opens the sort combo, and Shift+Delete raises
                ' Deleted when Allow_Delete is on. Every other modified key leaves without
                ' reaching the plain-key handling below.
                If e.Alt Or e.Control Or e.Shift Then
                    If Prop_Allow_Ctrl_Enter And e.Shift And e.KeyCode = Keys.Enter Then
                        e.Handled = True
                        e.SuppressKeyPress = True
                        If Prop_Auto_Expand Then Set_AutoExpand(False)
                        RaiseEvent Selected(Mast_Lov, e)
                        RaiseEvent Selected_ByRow(Get_Return_Object, Me.Name, e)
                        Exit Sub
                    ElseIf Prop_Show_SortingColumn And e.Control Then
                        e.Handled = True
                        CmbSearch.DroppedDown = True
                        CmbSearch.Focus()
                    End If
                    If Prop_Allow_Delete And e.Shift And e.KeyCode = Keys.Delete Then
                        e.Handled = True
                        e.SuppressKeyPress = True
                        RaiseEvent Deleted(Mast_Lov, e)
                        Exit Sub
                    End If
                    Exit Sub
                End If
                Key_Code = e.KeyCode
                Select Case Key_Code
                    Case Keys.Insert
                        ' Insert toggles the current row's key: it ticks the check box and appends
                        ' the <<key>> token, or unticks it and removes the token. It does nothing
                        ' when multi-select is off.
                        If Prop_DefMultiSelect_Field = "" Then Exit Select
                        If InStr(Prop_Selected_Rows, "<<" & .Item(Prop_DefMultiSelect_Field, .CurrentRow.Index).Value & "" & ">>") = 0 Then
                            .Item(Prop_MultiSelect_Field, .CurrentRow.Index).Value = 1
                            Prop_Selected_Rows &= "<<" & .Item(Prop_DefMultiSelect_Field, .CurrentRow.Index).Value & "" & ">>"
                        Else
                            .Item(Prop_MultiSelect_Field, .CurrentRow.Index).Value = 0
                            Prop_Selected_Rows = Replace(Prop_Selected_Rows, "<<" & .Item(Prop_DefMultiSelect_Field, .CurrentRow.Index).Value & "" & ">>", "")
                        End If
                    Case Keys.Multiply ' * <- Refresh Grid
                        e.Handled = True
                        e.SuppressKeyPress = True
                        Display()
                        Exit Sub
                End Select
                ' Plain Enter selects only while Allow_Ctrl_Enter is off. Otherwise selecting
                ' needs Shift+Enter.
                If Not Prop_Allow_Ctrl_Enter And Key_Code = Keys.Enter Then
                    e.Handled = True
                    e.SuppressKeyPress = True
                    If Prop_Auto_Expand Then Set_AutoExpand(False)
                    RaiseEvent Selected(Mast_Lov, e)
                    RaiseEvent Selected_ByRow(Get_Return_Object, Me.Name, e)

                    Exit Sub
                ElseIf Key_Code = Keys.Down Or Key_Code = Keys.Up _
                    Or Key_Code = Keys.PageDown Or Key_Code = Keys.PageUp _
                    Or Key_Code = Keys.Home Or Key_Code = Keys.End Then
                    ' The navigation keys are taken from the text box and applied to the grid. The
                    ' guard stays off during the move, so RowEnter does not fill Child_Lov a
                    ' second time; it is filled once explicitly here.
                    e.Handled = True
                    If Prop_Auto_Expand Then Set_AutoExpand(True)
                    Allow_RowCol_Change = False
                    Move_RowIndex(Mast_Lov, Key_Code)
                    If Child_Lov.Enabled Then Fill_Child_Lov(Mast_Lov.CurrentCell.RowIndex)
                    Allow_RowCol_Change = True
                    RaiseEvent Scrolling(Mast_Lov)
                End If
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "TxtSearch_KeyDown", ex)
        End Try
    End Sub
    ''' <summary>
    ''' In multi-select mode, a lone space or a doubled trailing space acts like Insert. The extra
    ''' space is then removed with the handler detached, so that edit does not re-enter this method.
    ''' Any other text moves the current row to the match found in Temp_DataView.
    ''' </summary>
    Private Sub TxtSearch_TextChanged(sender As Object, e As EventArgs) Handles TxtSearch.TextChanged
        Dim rowtofind As Integer, oldrow As Integer

        Try
            If Prop_Auto_Expand Then Set_AutoExpand(False)

            If Prop_MultiSelect_Field <> "" Then
                If TxtSearch.Text = " " Or TxtSearch.Text.EndsWith("  ") Then
                    TxtSearch_KeyDown(sender, New KeyEventArgs(Keys.Insert))
                    RemoveHandler TxtSearch.TextChanged, AddressOf TxtSearch_TextChanged
                    TxtSearch.Text = Mid(TxtSearch.Text, 1, Len(TxtSearch.Text) - 1)
                    TxtSearch.SelectionStart = TxtSearch.Text.Length
                    AddHandler TxtSearch.TextChanged, AddressOf TxtSearch_TextChanged
                    Exit Sub
                End If
            End If
            Allow_RowCol_Change = False
            If Mast_Lov.CurrentCell IsNot Nothing Then oldrow = Mast_Lov.CurrentRow.Index
            If Val(sender.tag) <> -1 Then
                rowtofind = CInt(Val(sender.tag))
            Else
                rowtofind = Get_RowIndex(Temp_DataView, TxtSearch.Text, Prop_Show_Data_not_Found, Prop_Field_FiltCond, False)
            End If
            ' If nothing matches but the view has rows, the current row stays where it was. With
            ' an empty view the method just leaves, restoring the guard.
            If rowtofind < 0 And Temp_DataView.Count > 0 Then rowtofind = oldrow
            If rowtofind < 0 Then
                Allow_RowCol_Change = True
                Exit Sub
            End If

            With Mast_Lov
                ' The grid is first scrolled so the match is at the top, and only then made
                ' current, keeping the current column.
                .FirstDisplayedScrollingRowIndex = rowtofind
                .CurrentCell = .Item(.CurrentCell.ColumnIndex, rowtofind)
                If Child_Lov.Enabled Then Fill_Child_Lov(Mast_Lov.CurrentCell.RowIndex)
                RaiseEvent Scrolling(Mast_Lov)
            End With

            Allow_RowCol_Change = True
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "TxtSearch_TextChanged", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Drops the check-box column, reloads through Fill_DataView_DG with the guard off, then fills
    ''' Child_Lov and shows the sort column in the combo. In multi-select mode it inserts a "Select"
    ''' check-box column at the key column's position and hides the key column.
    ''' </summary>
    Public Sub Fill_Lov(Sort_FieldName As String, Sort_Order As String) '
        Try
            Allow_RowCol_Change = False
            ' A refresh drops the check box column first, so the columns match the query's again.
            If Mast_Lov.Columns.Contains("Select") Then Mast_Lov.Columns.Remove("Select")
            Fill_DataView_DG(Prop_DataTableName, Prop_DataView, Prop_Sql, Mast_Lov,
                         Temp_DataView, Sort_FieldName, Sort_Order, Prop_Field_Caption, Prop_Field_width, Mast_Lov.Width,
                         Child_Lov, CmbSearch, Prop_Field_FiltCond, Prop_Regional_FieldName, Prop_Regional_Lang, Prop_Regional_FontSize)
            Allow_RowCol_Change = True
            If Mast_Lov.RowCount <= 0 Then Exit Sub
            If Not Mast_Lov.CurrentRow Is Nothing Then
                If Child_Lov.Enabled Then Fill_Child_Lov(Mast_Lov.CurrentCell.RowIndex())
            End If
            Set_CmbSearch_Text(Sort_FieldName)
            RaiseEvent Scrolling(Mast_Lov) ' m3laha 8al display 3shan a3ml autosize ll grid 3ltool lakkn tb2a kbyrt
            If Prop_DefMultiSelect_Field <> "" Then
                Dim checkcol As New DataGridViewCheckBoxColumn
                checkcol.FlatStyle = FlatStyle.Standard
                checkcol.Name = "Select"
                Mast_Lov.Columns.Insert(Mast_Lov.Columns(Prop_DefMultiSelect_Field).Index, checkcol)
                Mast_Lov.Columns(Prop_DefMultiSelect_Field).Visible = False
                Mast_Lov.Columns("Select").Width = Mast_Lov.Columns(Prop_DefMultiSelect_Field).Width
                Mast_Lov.Columns("Select").Visible = True
                ' From here on, Prop_MultiSelect_Field names the check-box column while
                ' Prop_DefMultiSelect_Field keeps naming the key column. Formatting and Insert
                ' rely on this split.
                Prop_MultiSelect_Field = "Select"
            End If
        Catch ex As Exception
            Allow_RowCol_Change = True
            ShowErrorMsg(Me.Name, "Fill_Lov", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Finds the column by name ignoring case and shows its header text in the combo. Nothing
    ''' happens for an empty name.
    ''' </summary>
    Public Sub Set_CmbSearch_Text(Sort_FieldName As String)
        Try
            If Sort_FieldName <> "" Then
                Allow_Combo_Selection = False
                ' First throws when no column has that name. The error is then shown and
                ' Allow_Combo_Selection stays False until a later call succeeds.
                CmbSearch.Text = Mast_Lov.Columns.Cast(Of DataGridViewColumn).First(Function(Col) String.Compare(Col.Name, Sort_FieldName, True) = 0).HeaderText
                Allow_Combo_Selection = True
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Set_CmbSearch_Text", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Passes the grid row index, given as RowCount, to Fill_DataView_Child, and shows any error
    ''' instead of passing it to the caller.
    ''' </summary>
    Public Sub Fill_Child_Lov(RowCount As Integer)
        Try
            Fill_DataView_Child(Mast_Lov, Child_Lov, RowCount)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Child_Lov", ex)
        End Try
    End Sub
    Private Sub Child_Lov_LostFocus(sender As Object, e As System.EventArgs) Handles Child_Lov.LostFocus
        Child_Lov.ClearSelection()
    End Sub
    ''' <summary>
    ''' Collapses the control to just the search panel when not forced and the search box is empty.
    ''' Otherwise it restores Prop_Height. Navigation keys force the expanded height, while typing,
    ''' selecting and Display call it unforced.
    ''' </summary>
    Private Sub Set_AutoExpand(ByVal Force_2_Expand As Boolean)
        If Not Force_2_Expand And TxtSearch.Text.Length = 0 Then
            MyBase.Height = Pan_Top.Top + Pan_Top.Height
        Else
            MyBase.Height = Prop_Height
        End If
    End Sub
End Class
