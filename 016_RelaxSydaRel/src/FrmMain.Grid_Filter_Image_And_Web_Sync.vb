' Loads a shop's master data from a web API as JSON into DataTables, binds them to the category
' and offer combos and to the shared grid Dgv, and reshapes that grid for whichever tab is
' selected. DataView filter expressions built from the filter combos narrow the grid and the
' cascading major, minor and inter combos. Entering a grid row copies its values into the open
' tab's edit controls, and the upload buttons put new images on the FTP host before posting JSON
' to the update endpoints. The sync buttons send rows from the local database to the web shop.
' Load_SubMasters has to run first: aligin_dgv, Obj_RowEnter and Obj_SelectionChangeCommitted read
' the tables it fills, and it attaches the RowEnter handler.
Imports Newtonsoft.Json
Imports System.Text
Imports System.Runtime.InteropServices


Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The search button whose click opened the browser. WebBrow_Search_VisibleChanged keeps the
    ''' button's own caption in its Tag while the browser is shown, and sets this back to Nothing
    ''' when the browser hides.
    ''' </summary>
    Dim Obj_Btn_Search As Button
    ''' <summary>
    ''' Major_Dt through Item_Dt are built by Load_SubMasters from the reply's arrays. Each stays
    ''' Nothing until its array arrives non-empty, and aligin_dgv checks for Nothing before binding
    ''' one.
    ''' </summary>
    Dim Major_Dt As DataTable
    Dim Minor_Dt As DataTable
    Dim Inter_Dt As DataTable
    Dim Offer_Dt As DataTable
    Dim Slider_Dt As DataTable
    ''' <summary>
    ''' Rows pairing major, minor and inter codes. Nothing displays it; Obj_SelectionChangeCommitted
    ''' reads it to narrow the category combos.
    ''' </summary>
    Dim SubMaster_Dt As DataTable
    ''' <summary>
    ''' The item rows. The major and minor tabs show distinct lists derived from this table rather
    ''' than from Major_Dt or Minor_Dt.
    ''' </summary>
    Dim Item_Dt As DataTable
    ''' <summary>
    ''' A view over Item_Dt. It becomes the grid's source only when the grid has no columns, and
    ''' aligin_dgv replaces that source straight after.
    ''' </summary>
    Dim Tmp_Dv As DataView

    Friend WithEvents Cmb_Offer As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' Builds a DataView RowFilter by joining conditions with " and ". The combo called Name is
    ''' left out, so a combo never filters on its own value. A SelectedValue below 0 ("All" is -1)
    ''' adds nothing. Example: with major 3, minor 7 and inter All, and Name "Cmb_MajFilter", the
    ''' result is "minor_code = 7". With is_Fill_Category True, the offer and text conditions are
    ''' skipped.
    ''' </summary>
    Private Function get_Filter_Data(Name As String, is_Fill_Category As Boolean)

        Dim Tmp_Filter As String = ""
        Dim Tmp_Str As String = ""

        Tmp_Filter = ""

        ' The name check ignores case. Plain And evaluates both sides, so SelectedValue is read
        ' even when the names match.
        If Cmb_MajFilter.SelectedValue >= 0 And Cmb_MajFilter.Name.ToLower <> Name.ToLower Then
            If Tmp_Filter <> "" Then
                Tmp_Filter = Tmp_Filter + " and "
            End If
            Tmp_Filter = Tmp_Filter & "major_code = " & Cmb_MajFilter.SelectedValue
        End If

        If Cmb_MinFilter.SelectedValue >= 0 And Cmb_MinFilter.Name.ToLower <> Name.ToLower Then
            If Tmp_Filter <> "" Then
                Tmp_Filter = Tmp_Filter + " and "
            End If
            Tmp_Filter = Tmp_Filter & "minor_code = " & Cmb_MinFilter.SelectedValue
        End If

        If Cmb_IntFilter.SelectedValue >= 0 And Cmb_IntFilter.Name.ToLower <> Name.ToLower Then
            If Tmp_Filter <> "" Then
                Tmp_Filter = Tmp_Filter + " and "
            End If
            Tmp_Filter = Tmp_Filter & "inter_code = " & Cmb_IntFilter.SelectedValue
        End If

        ' LblEdit starts hidden with Tag "." and is shown with an empty Tag only when a text
        ' condition joins the filter below.
        LblEdit.Visible = False
        LblEdit.Tag = "."

        If is_Fill_Category = False Then
            If Cmb_OffFilter.SelectedValue >= 0 Then
                If Tmp_Filter <> "" Then
                    Tmp_Filter = Tmp_Filter + " and "
                End If
                Tmp_Filter = Tmp_Filter & "offer_code = " & Cmb_OffFilter.SelectedValue
            End If

            ' Index 0 of CmbType turns off text filtering. Any other choice names the column as
            ' its lowercased text plus "_name", so "Item" gives "item_name".
            If CmbType.SelectedIndex > 0 And TxtFilter.Text <> "" Then
                If Tmp_Filter <> "" Then
                    Tmp_Filter = Tmp_Filter + " and "
                End If
                Tmp_Str = CmbType.Text.ToLower + "_name"
                ' A condition containing "beg" gives a prefix match, one containing "end" a suffix
                ' match, and anything else a contains match. Quotes are doubled so the text stays
                ' inside the literal: O'Neil with "beg" gives "item_name like 'O''Neil%'".
                If CmbCondition.Text.ToLower.Contains("beg") Then
                    Tmp_Str = Tmp_Str + " like '" + TxtFilter.Text.Replace("'", "''") + "%'"
                Else
                    If CmbCondition.Text.ToLower.Contains("end") Then
                        Tmp_Str = Tmp_Str + " like '%" + TxtFilter.Text.Replace("'", "''") + "'"
                    Else
                        Tmp_Str = Tmp_Str + " like '%" + TxtFilter.Text.Replace("'", "''") + "%'"
                    End If
                End If
                Tmp_Filter = Tmp_Filter + Tmp_Str
                LblEdit.Visible = True
                LblEdit.Tag = ""
            End If
        End If
        Return Tmp_Filter
    End Function

    ''' <summary>
    ''' Works like get_Filter_Data over the Set panel's three combos, but never adds offer or text
    ''' conditions; is_Fill_Category is not read here.
    ''' </summary>
    Private Function get_FilterSet_Data(Name As String, is_Fill_Category As Boolean)
        Dim Tmp_Filter As String = ""
        Dim Tmp_Str As String = ""

        Tmp_Filter = ""

        If Cmb_MajSet.SelectedValue >= 0 And Cmb_MajSet.Name.ToLower <> Name.ToLower Then
            If Tmp_Filter <> "" Then
                Tmp_Filter = Tmp_Filter + " and "
            End If
            Tmp_Filter = Tmp_Filter & "major_code = " & Cmb_MajSet.SelectedValue
        End If

        If Cmb_MinSet.SelectedValue >= 0 And Cmb_MinSet.Name.ToLower <> Name.ToLower Then
            If Tmp_Filter <> "" Then
                Tmp_Filter = Tmp_Filter + " and "
            End If
            Tmp_Filter = Tmp_Filter & "minor_code = " & Cmb_MinSet.SelectedValue
        End If

        If Cmb_IntSet.SelectedValue >= 0 And Cmb_IntSet.Name.ToLower <> Name.ToLower Then
            If Tmp_Filter <> "" Then
                Tmp_Filter = Tmp_Filter + " and "
            End If
            Tmp_Filter = Tmp_Filter & "inter_code = " & Cmb_IntSet.SelectedValue
        End If

        Return Tmp_Filter
    End Function

    ''' <summary>
    ''' The table takes the combo's name, replacing any name set before the call, such as the
    ''' "offer" that Load_SubMasters gives Offer_Dt. ValueMember and DisplayMember must name columns
    ''' of Dt.
    ''' </summary>
    Private Sub Set_Combobox(ByVal Obj As ComboBox, ByVal Dt As DataTable, ByVal ValueMember As String, ByVal DisplayMember As String)
        With Obj
            Dt.TableName = .Name
            .DataSource = Dt
            .ValueMember = ValueMember
            .DisplayMember = DisplayMember
        End With
    End Sub

    ''' <summary>
    ''' FilterData is pasted raw after the shopid pair, so it must be empty or start with a comma.
    ''' With an empty FilterData and Shop_id "12", the body is {"shopid":"12"}.
    ''' </summary>
    Private Sub Load_SubMasters(FilterData As String)
        Dim ApiResult As String
        Dim byteSend As Byte()
        Dim Cmd_Str As String = "{"
        Cmd_Str = Cmd_Str + """shopid"":""" + Shop_id + """"
        Cmd_Str = Cmd_Str + FilterData
        Cmd_Str = Cmd_Str + "}"
        byteSend = Encoding.UTF8.GetBytes(Cmd_Str)
        ApiResult = SendRequest(baseURL + Apiurl + "/get_master.php", byteSend, "application/json", "POST", New Label, "")

        ' Only a reply containing "{" is parsed; any other reply leaves every table, combo and the
        ' grid as they were.
        If InStr(ApiResult, "{") <> 0 Then
            ' A "[]" anywhere in the reply, meaning any empty array, hides LblEdit.
            If InStr(ApiResult, "[]") <> 0 Then
                LblEdit.Visible = False
                LblEdit.Tag = "."
            End If
            ' The untyped result is a JObject read by key; a key missing from the reply gives
            ' Nothing, which the checks below skip.
            Dim Data = JsonConvert.DeserializeObject(ApiResult)

            If Data("major") IsNot Nothing Then
                ' An empty or "[]" array keeps the table from the previous load, so a later load
                ' never empties a combo.
                If Data("major").ToString <> "" And Data("major").ToString <> "[]" Then
                    Major_Dt = JsonConvert.DeserializeObject(Of DataTable)(Data("major").ToString)
                    ' The major, minor and inter arrays must carry "code" and "name" fields to
                    ' bind. Obj_SelectionChangeCommitted also filters on "code".
                    Set_Combobox(Cmb_Major, Major_Dt, "code", "name")
                End If
            End If

            If Data("minor") IsNot Nothing Then
                If Data("minor").ToString <> "" And Data("minor").ToString <> "[]" Then
                    Minor_Dt = JsonConvert.DeserializeObject(Of DataTable)(Data("minor").ToString)
                    Set_Combobox(Cmb_Minor, Minor_Dt, "code", "name")
                End If
            End If

            If Data("inter") IsNot Nothing Then
                If Data("inter").ToString <> "" And Data("inter").ToString <> "[]" Then
                    Inter_Dt = JsonConvert.DeserializeObject(Of DataTable)(Data("inter").ToString)
                    Set_Combobox(Cmb_Inter, Inter_Dt, "code", "name")
                End If
            End If

            If Data("offer") IsNot Nothing Then
                If Data("offer").ToString <> "" And Data("offer").ToString <> "[]" Then
                    Offer_Dt = JsonConvert.DeserializeObject(Of DataTable)(Data("offer").ToString)
                    Offer_Dt.TableName = "offer"
                    ' The offer combo binds to offer_code and offer_name instead, which the item
                    ' upload sends as offer_code.
                    Set_Combobox(Cmb_Offer, Offer_Dt, "offer_code", "offer_name")
                End If
            End If

            If Data("slider") IsNot Nothing Then
                If Data("slider").ToString <> "" And Data("slider").ToString <> "[]" Then
                    ' The slider table is not bound to a combo; only aligin_dgv shows it, on the
                    ' slider tab.
                    Slider_Dt = JsonConvert.DeserializeObject(Of DataTable)(Data("slider").ToString)
                    Slider_Dt.TableName = "slider"
                End If
            End If

            If Data("submaster") IsNot Nothing Then
                If Data("submaster").ToString <> "" And Data("submaster").ToString <> "[]" Then
                    SubMaster_Dt = JsonConvert.DeserializeObject(Of DataTable)(Data("submaster").ToString)
                    SubMaster_Dt.TableName = "SubMaster_Dt"
                End If
            End If

            If Data("item") IsNot Nothing Then
                If Data("item").ToString <> "" And Data("item").ToString <> "[]" Then
                    Item_Dt = JsonConvert.DeserializeObject(Of DataTable)(Data("item").ToString)
                    Item_Dt.TableName = "item"
                    ' A new view is made on each load, but it is bound only inside the first-time
                    ' setup below.
                    Tmp_Dv = New DataView(Item_Dt)
                    With Dgv
                        ' Styling, the filter menu and the RowEnter handler are set only when the
                        ' grid has no columns at that moment, so a load into an already populated
                        ' grid keeps the existing handler and adds no second one.
                        If .ColumnCount = 0 Then
                            .AllowUserToAddRows = False
                            .AllowUserToDeleteRows = False
                            .AllowUserToResizeRows = False
                            .AllowUserToOrderColumns = False
                            .AlternatingRowsDefaultCellStyle.BackColor = Color.LightGray
                            .ColumnHeadersDefaultCellStyle.Font = New Font("verdana", 10, FontStyle.Bold)
                            .Font = New Font("verdana", 9, FontStyle.Regular)
                            .RowTemplate.MinimumHeight = 28
                            .DataSource = Tmp_Dv

                            .ContextMenuStrip = MnuFilter
                            .Visible = True
                            AddHandler .RowEnter, AddressOf Obj_RowEnter
                        End If
                    End With
                End If
            End If
            ' Runs whenever a reply was parsed, even with no item array, so the grid is rebuilt
            ' from whatever tables are now held.
            aligin_dgv(Tab.SelectedTab.Name)
        End If
    End Sub


    Private Sub Tab_Selected(sender As Object, e As System.Windows.Forms.TabControlEventArgs) Handles Tab.Selected
        aligin_dgv(e.TabPage.Name)
    End Sub

    ''' <summary>
    ''' Binds the grid to the tab's table and sizes its columns. Clearing DataSource first drops the
    ''' previous tab's generated columns. A tab whose table is Nothing leaves the grid empty and the
    ''' count at "0". The browser is hidden only if the grid was hidden.
    ''' </summary>
    Private Sub aligin_dgv(tabname As String)
        With Dgv
            If .Visible = False Then
                .Visible = True
                WebBrow_Search.Visible = False
            End If
            .DataSource = Nothing
            Select Case tabname.ToLower
                Case "tabmajor".ToLower
                    ' The major and minor tabs list distinct (code, name, image) triples taken
                    ' from Item_Dt's DefaultView and sorted by name, so a major used by no item
                    ' never appears. For example, three items in major 2 give one row.
                    If Item_Dt IsNot Nothing Then .DataSource = New DataView(Item_Dt.DefaultView.ToTable("major", True, "major_code", "major_name", "major_image"), "", "major_name", DataViewRowState.CurrentRows)
                Case "tabminor".ToLower
                    If Item_Dt IsNot Nothing Then .DataSource = New DataView(Item_Dt.DefaultView.ToTable("minor", True, "minor_code", "minor_name", "minor_image"), "", "minor_name", DataViewRowState.CurrentRows)
                Case "taboffer".ToLower
                    ' The offer, slider and item tabs each get a new unfiltered view, so a filter
                    ' set from the grid menu is lost when the tab changes.
                    If Offer_Dt IsNot Nothing Then .DataSource = New DataView(Offer_Dt, "", "", DataViewRowState.CurrentRows)
                Case "tabslider".ToLower
                    If Slider_Dt IsNot Nothing Then .DataSource = New DataView(Slider_Dt, "", "", DataViewRowState.CurrentRows)
                Case "tabitem".ToLower
                    If Item_Dt IsNot Nothing Then .DataSource = New DataView(Item_Dt, "", "", DataViewRowState.CurrentRows)
            End Select

            ' Item columns are set by name. Other tabs are set by position, so the offer table
            ' needs at least seven columns and the slider table four. Obj_RowEnter reads the same
            ' positions.
            If .ColumnCount > 0 Then
                If tabname.ToLower = "tabitem".ToLower Then
                    .Columns("item_code").Visible = False
                    .Columns("major_code").Visible = False
                    .Columns("minor_code").Visible = False
                    .Columns("inter_code").Visible = False
                    .Columns("offer_code").Visible = False
                    .Columns("major_image").Visible = False
                    .Columns("minor_image").Visible = False
                    ' Widths follow the grid's width: a 1000 px grid gives 200 px to each name
                    ' column and 120 px to offer_name.
                    .Columns("item_name").Width = CInt(.Width * 0.2)
                    .Columns("item_display_name").Width = CInt(.Width * 0.2)

                    .Columns("item_uom").Width = 60
                    .Columns("item_weight").Width = 60
                    ' Freezing item_weight also keeps every column to its left in place while
                    ' scrolling sideways.
                    .Columns("item_weight").Frozen = True
                    .Columns("offer_name").Width = CInt(.Width * 0.12)

                ElseIf tabname.ToLower = "taboffer".ToLower Then
                    ' These header texts matter beyond display: Dgv_CellFormatting picks cells by
                    ' headers containing "image" or "status", so columns 2 and 4 get its
                    ' formatting.
                    .Columns(1).HeaderText = "Name"
                    .Columns(2).HeaderText = "Image"
                    .Columns(4).HeaderText = "Status"
                    .Columns(5).HeaderText = "Dis %"
                    .Columns(6).HeaderText = "Dis Rate"

                    .Columns(0).Visible = False
                    .Columns(1).Width = CInt(.Width * 0.5)
                    ' On a 1000 px grid, column 2 gets 180 px.
                    .Columns(2).Width = CInt(.Width * 0.2 - 20)
                    .Columns(3).Visible = False
                    .Columns(4).Width = CInt(.Width * 0.1)
                    .Columns(5).Width = CInt(.Width * 0.1)
                    .Columns(6).Width = CInt(.Width * 0.1)
                ElseIf tabname.ToLower = "tabslider".ToLower Then
                    .Columns(1).HeaderText = "Name"
                    .Columns(2).HeaderText = "Image"
                    .Columns(3).HeaderText = "Status"

                    .Columns(0).Visible = False
                    .Columns(1).Width = CInt(.Width * 0.55)
                    .Columns(2).Width = CInt(.Width * 0.35 - 20)
                    .Columns(3).Width = CInt(.Width * 0.1)
                Else
                    ' The major and minor tabs hide the code and split the width between name and
                    ' image: 500 and 480 px on a 1000 px grid.
                    .Columns(0).Visible = False
                    .Columns(1).Width = CInt(.Width * 0.5)
                    .Columns(2).Width = CInt(.Width * 0.5 - 20)
                End If
                ' Every case above binds a DataView, so the cast holds whenever columns exist.
                Sb_RecordCount.Text = CStr(CType(.DataSource, DataView).Count)
            Else
                Sb_RecordCount.Text = "0"
            End If
        End With

    End Sub

    ''' <summary>
    ''' Changes only what the cell shows; the bound value stays, so Obj_RowEnter and the uploads
    ''' still see the real file names and "Y" or "N". Matching is by header text, so generated item
    ''' headers such as item_image are formatted too.
    ''' </summary>
    Private Sub Dgv_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles Dgv.CellFormatting
        With Dgv
            If InStr(.Columns(e.ColumnIndex).HeaderText.ToLower, "image".ToLower) <> 0 Then
                ' AndAlso keeps a DBNull from being compared with "".
                If Not IsDBNull(e.Value) AndAlso e.Value <> "" Then
                    e.Value = "Image Available"
                    e.CellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                Else
                    e.Value = ""
                End If
            ElseIf InStr(.Columns(e.ColumnIndex).HeaderText.ToLower, "status".ToLower) <> 0 Then
                ' "Y" in either case shows Active; any other value shows In-Active and colours the
                ' whole row.
                If e.Value.ToString.ToUpper = "Y" Then
                    e.Value = "Active"
                    ' The row colour is reset here because a row's style persists, so a row that
                    ' once showed In-Active would otherwise stay red.
                    .Rows(e.RowIndex).DefaultCellStyle.ForeColor = .DefaultCellStyle.ForeColor
                Else
                    e.Value = "In-Active"
                    .Rows(e.RowIndex).DefaultCellStyle.ForeColor = Color.OrangeRed
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Swaps the caption of the button that opened the browser. Btn_Search_Click hides the browser
    ''' before recording a new button, so the old caption comes back before the new one is saved.
    ''' </summary>
    Private Sub WebBrow_Search_VisibleChanged(sender As Object, e As System.EventArgs) Handles WebBrow_Search.VisibleChanged
        ' With no button recorded, for example when aligin_dgv hides the browser after it was
        ' closed, there is no caption to change.
        If Obj_Btn_Search Is Nothing Then Exit Sub
        If WebBrow_Search.Visible = True Then
            Obj_Btn_Search.Tag = Obj_Btn_Search.Text
            Obj_Btn_Search.Text = "Close Browser"
        Else
            Obj_Btn_Search.Text = CStr(Obj_Btn_Search.Tag)
            Obj_Btn_Search = Nothing
        End If
    End Sub

    ''' <summary>
    ''' The caption follows the checked state; the leading space is part of the text.
    ''' </summary>
    Private Sub Obj_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        With CType(sender, CheckBox)
            If .Checked Then
                .Text = " Active"
            Else
                .Text = " In-Active"
            End If
        End With
    End Sub

    ''' <summary>
    ''' Focused check boxes get a blue background with white text; Obj_LostFocus restores
    ''' transparent and black.
    ''' </summary>
    Private Sub Obj_GotFocus(sender As Object, e As System.EventArgs)
        With CType(sender, CheckBox)
            .BackColor = Color.FromArgb(0, 150, 255)
            .ForeColor = Color.White
        End With
    End Sub

    Private Sub Obj_LostFocus(sender As Object, e As System.EventArgs)
        With CType(sender, CheckBox)
            .BackColor = Color.Transparent
            .ForeColor = Color.Black
        End With
    End Sub

    ''' <summary>
    ''' Discount percent and discount price exclude each other: text in one disables the other, and
    ''' clearing it enables the other again. Controls are matched by Name.
    ''' </summary>
    Private Sub Obj_TextChanged(sender As Object, e As System.EventArgs)
        With CType(sender, ZendeNo.Bp_TextBox)
            If .Name = Txt_OfferDisPerc.Name Then
                If .TextLength = 0 Then
                    Txt_OfferDisPrice.Enabled = True
                Else
                    Txt_OfferDisPrice.Enabled = False
                End If
            ElseIf .Name = Txt_OfferDisPrice.Name Then
                If .TextLength = 0 Then
                    Txt_OfferDisPerc.Enabled = True
                Else
                    Txt_OfferDisPerc.Enabled = False
                End If
            End If

        End With
    End Sub

#Region "Grid, filter and image handlers"

    ''' <summary>
    ''' Returns the cell of the named column as text, or "" when the grid has no such column.
    ''' </summary>
    Private Function Get_Cell(ByVal Row As DataGridViewRow, ByVal Column_Name As String) As String
        ' Appending "" turns a Nothing value into "".
        If Not Dgv.Columns.Contains(Column_Name) Then Return ""
        Return Row.Cells(Column_Name).Value & ""
    End Function

    ''' <summary>
    ''' Selects in a bound combo the value of the named column, taken as the combo's value type
    ''' (the web API may send a code as text or as a number).
    ''' </summary>
    Private Sub Set_Combo(ByVal Cmb As ComboBox, ByVal Row As DataGridViewRow, ByVal Column_Name As String)
        ' Unbound combos, missing columns and DBNull values are skipped, so the combo keeps its
        ' previous selection.
        If Cmb.DataSource Is Nothing OrElse Not Dgv.Columns.Contains(Column_Name) OrElse IsDBNull(Row.Cells(Column_Name).Value) Then Exit Sub
        ' The cell value is converted to the type of the combo's value column, so text "5" becomes
        ' the number 5 when that column holds integers; otherwise SelectedValue would find no
        ' match. A value that cannot be converted throws, and Obj_RowEnter's handler reports it.
        Cmb.SelectedValue = Convert.ChangeType(Row.Cells(Column_Name).Value, CType(Cmb.DataSource, DataTable).Columns(Cmb.ValueMember).DataType)
    End Sub

    ''' <summary>
    ''' Shows an image of the shop's web folder, e.g. "5.jpg" of shop 12 from
    ''' baseURL + hostuimages + "/shop_12/5.jpg". An empty name clears the box.
    ''' </summary>
    Private Sub Show_Web_Image(ByVal Pic As PictureBox, ByVal File_Name As String)
        ' Clearing first means a failed load leaves an empty box rather than the previous row's
        ' picture. An empty Tag keeps Upload_Image from sending a picture shown from the web.
        Pic.Image = Nothing
        Pic.Tag = ""
        If File_Name = "" Then Exit Sub
        Try
            ' Pic.Load downloads synchronously; any failure is swallowed and leaves the box empty.
            Pic.Load(baseURL & hostuimages & shopFolder & "/" & File_Name)
        Catch ex As Exception
            Pic.Image = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Shows the entered row on the edit tab that is open. Offer and slider columns are read by
    ''' position, in the order aligin_dgv gives them.
    ''' </summary>
    Private Sub Obj_RowEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        Try
            Dim Row As DataGridViewRow = Dgv.Rows(e.RowIndex)
            ' The position shown is one-based: the first row shows 1.
            Sb_RecordPosition.Text = CStr(e.RowIndex + 1)
            ' The tab name is lowercased to match these lowercase literals.
            Select Case Tab.SelectedTab.Name.ToLower
                Case "tabitem"
                    Txt_Code.Text = Get_Cell(Row, "item_code")
                    Txt_Name.Text = Get_Cell(Row, "item_name")
                    Txt_DisplayName.Text = Get_Cell(Row, "item_display_name")
                    Txt_Uom.Text = Get_Cell(Row, "item_uom")
                    Txt_Weight.Text = Get_Cell(Row, "item_weight")
                    Txt_Eancode.Text = Get_Cell(Row, "item_eancode")
                    ' The combos are set after the text boxes; a conversion error in one of them
                    ' skips the rest of this case, including the images.
                    Set_Combo(Cmb_Major, Row, "major_code")
                    Set_Combo(Cmb_Minor, Row, "minor_code")
                    Set_Combo(Cmb_Inter, Row, "inter_code")
                    Set_Combo(Cmb_Offer, Row, "offer_code")
                    Show_Web_Image(Pic_ItemMajorImg, Get_Cell(Row, "major_image"))
                    Show_Web_Image(Pic_ItemMinorImg, Get_Cell(Row, "minor_image"))
                    Show_Web_Image(Pic_ItemImg, Get_Cell(Row, "item_image"))
                Case "tabmajor"
                    ' Positions 0, 1 and 2 match the code, name, image order aligin_dgv passes to
                    ' ToTable.
                    Txt_MajorCode.Text = Row.Cells(0).Value & ""
                    Txt_MajorName.Text = Row.Cells(1).Value & ""
                    Show_Web_Image(Pic_MajorImg, Row.Cells(2).Value & "")
                Case "tabminor"
                    Txt_MinorCode.Text = Row.Cells(0).Value & ""
                    Txt_MinorName.Text = Row.Cells(1).Value & ""
                    Show_Web_Image(Pic_MinorImg, Row.Cells(2).Value & "")
                Case "taboffer"
                    Txt_OfferCode.Text = Row.Cells(0).Value & ""
                    Txt_OfferName.Text = Row.Cells(1).Value & ""
                    Show_Web_Image(Pic_OfferImg, Row.Cells(2).Value & "")
                    ' Only "Y", in either case, checks the box; blank or any other value clears
                    ' it.
                    Chk_OfferStatus.Checked = (Row.Cells(4).Value & "").ToUpper = "Y"
                    Txt_OfferDisPerc.Text = Row.Cells(5).Value & ""
                    Txt_OfferDisPrice.Text = Row.Cells(6).Value & ""
                Case "tabslider"
                    Txt_SliderCode.Text = Row.Cells(0).Value & ""
                    Txt_SliderName.Text = Row.Cells(1).Value & ""
                    Show_Web_Image(Pic_SliderImg, Row.Cells(2).Value & "")
                    Chk_SliderStatus.Checked = (Row.Cells(3).Value & "").ToUpper = "Y"
            End Select
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Obj_RowEnter", ex)
        End Try
    End Sub

    ''' <summary>
    ''' A major, minor or inter choice narrows the other two combos of its row (filter or set) to
    ''' the codes that the shop's submaster pairs with it; "All" (-1) always stays.
    ''' </summary>
    Private Sub Obj_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' Without submaster rows the combos keep their full lists.
            If SubMaster_Dt Is Nothing Then Exit Sub
            Dim Obj As ComboBox = CType(sender, ComboBox)
            ' The group is chosen by name suffix: Cmb_MinSet belongs to the Set panel,
            ' Cmb_MinFilter to the filter panel.
            Dim Is_Set As Boolean = Obj.Name.ToLower.EndsWith("set")
            ' The changed combo is left out of the filter, so it holds only the other two combos'
            ' choices. Passing True keeps offer and text conditions out. Example: major changed,
            ' minor 7, inter All gives "minor_code = 7".
            Dim Filter As String = If(Is_Set, get_FilterSet_Data(Obj.Name, True), get_Filter_Data(Obj.Name, True))
            Dim Dv_Sub As New DataView(SubMaster_Dt, Filter, "", DataViewRowState.CurrentRows)
            Dim Group() As ComboBox = If(Is_Set, {Cmb_MajSet, Cmb_MinSet, Cmb_IntSet}, {Cmb_MajFilter, Cmb_MinFilter, Cmb_IntFilter})
            Dim Fields() As String = {"major_code", "minor_code", "inter_code"}
            For I As Integer = 0 To Group.Length - 1
                If Group(I) Is Obj OrElse Group(I).DataSource Is Nothing Then Continue For
                ' Starting the list with -1 keeps "All" listed. Val makes each code a number, so a
                ' blank code becomes 0.
                Dim Codes As String = "-1"
                ' ToTable with True gives distinct codes: submaster rows with inter 4, 4 and 9
                ' give "-1,4,9".
                For Each Code As DataRow In Dv_Sub.ToTable(True, Fields(I)).Rows
                    Codes = Codes & "," & Val(Code(0) & "")
                Next
                ' The combo is bound to this DataTable and lists through its DefaultView, so this
                ' filter, for example "code in (-1,4,9)", narrows its items.
                CType(Group(I).DataSource, DataTable).DefaultView.RowFilter = "code in (" & Codes & ")"
            Next
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Obj_SelectionChangeCommitted", ex)
        End Try
    End Sub

    ''' <summary>
    ''' The grid's filter menu: filters the shown rows on the column of the current cell.
    ''' </summary>
    Private Sub obj_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' Acts only on a grid showing a DataView with a current cell.
            If Dgv.CurrentCell Is Nothing OrElse Not TypeOf Dgv.DataSource Is DataView Then Exit Sub
            Dim Dv As DataView = CType(Dgv.DataSource, DataView)
            ' Converting to string lets one expression compare any column type as text. Brackets
            ' allow any column name, and DataPropertyName gives the bound column's name.
            Dim Col As String = "Convert([" & Dgv.Columns(Dgv.CurrentCell.ColumnIndex).DataPropertyName & "], 'System.String')"
            Dim Value As String = ""
            ' The menu item's Name picks the action; its Text is reused as the input prompt.
            Select Case CType(sender, ToolStripMenuItem).Name.ToLower
                Case "selected"
                    Dv.RowFilter = Col & " = '" & (Dgv.CurrentCell.Value & "").Replace("'", "''") & "'"
                Case "nonempty"
                    ' IsNull maps null to "", so null and empty text count alike.
                    Dv.RowFilter = "IsNull(" & Col & ", '') <> ''"
                Case "empty"
                    Dv.RowFilter = "IsNull(" & Col & ", '') = ''"
                Case "begin", "end", "contain"
                    ' InputBox returns "" on cancel, so a cancel leaves the current filter
                    ' unchanged.
                    Value = InputBox(CType(sender, ToolStripMenuItem).Text, "Filter").Replace("'", "''")
                    If Value = "" Then Exit Sub
                    Select Case CType(sender, ToolStripMenuItem).Name.ToLower
                        ' DataView patterns use * as the wildcard. Each choice replaces the
                        ' previous filter rather than adding to it.
                        Case "begin" : Dv.RowFilter = Col & " like '" & Value & "*'"
                        Case "end" : Dv.RowFilter = Col & " like '*" & Value & "'"
                        Case Else : Dv.RowFilter = Col & " like '*" & Value & "*'"
                    End Select
                Case "clear"
                    Dv.RowFilter = ""
            End Select
            ' The count is refreshed to the rows left after filtering.
            Sb_RecordCount.Text = CStr(Dv.Count)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "obj_Click", ex)
        End Try
    End Sub

    ''' <summary>
    ''' The picture box of the tab that holds the button: TabItem gives Pic_ItemImg, TabMajor
    ''' Pic_MajorImg and so on.
    ''' </summary>
    Private Function Get_Tab_Picture(ByVal Obj As Control) As PictureBox
        ' Mid from position 4 drops the first three characters of the parent's name: "TabOffer"
        ' gives "Offer" and so "Pic_OfferImg". The button must sit directly on its tab page, and a
        ' missing picture box name gives Nothing.
        Return CType(Obj.Parent.Controls("Pic_" & Mid(Obj.Parent.Name, 4) & "Img"), PictureBox)
    End Function

    Private Sub Btn_PasteImg_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_ItemPasteImg.Click, Btn_MajorPasteImg.Click, Btn_MinorPasteImg.Click, Btn_OfferPasteImg.Click, Btn_SliderPasteImg.Click
        If Not Clipboard.ContainsImage Then
            ShowMsg(Me.Name, "Paste Image", "No image in the clipboard")
            Exit Sub
        End If
        With Get_Tab_Picture(sender)
            .Image = Clipboard.GetImage()
            ' Tag "New" is what makes Upload_Image send this picture on the next Update Data.
            .Tag = "New"
        End With
    End Sub

    ''' <summary>
    ''' Item, major and minor images are searched in the browser, on the shop's image folder;
    ''' offer and slider images are picked from a file. A second click closes the browser.
    ''' </summary>
    Private Sub Btn_Search_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_ItemSearch.Click, Btn_MajorSearch.Click, Btn_MinorSearch.Click, Btn_OfferSearch.Click, Btn_SliderSearch.Click
        Try
            If sender Is Btn_OfferSearch Or sender Is Btn_SliderSearch Then
                Using Dlg As New OpenFileDialog
                    Dlg.Filter = "Images|*.jpg;*.jpeg;*.png;*.bmp;*.gif"
                    If Dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
                    With Get_Tab_Picture(sender)
                        ' Image.FromFile keeps the file open until the image is disposed.
                        .Image = Image.FromFile(Dlg.FileName)
                        .Tag = "New"
                    End With
                End Using
            ElseIf WebBrow_Search.Visible And Obj_Btn_Search Is sender Then
                WebBrow_Search.Visible = False
                Dgv.Visible = True
            Else
                ' Hiding first fires VisibleChanged, which gives the previous button its caption
                ' back before Obj_Btn_Search is replaced. Showing the browser again then makes the
                ' new button read "Close Browser".
                WebBrow_Search.Visible = False
                Obj_Btn_Search = sender
                Dgv.Visible = False
                WebBrow_Search.BringToFront()
                WebBrow_Search.Visible = True
                WebBrow_Search.Navigate(baseURL & hostuimages & shopFolder & "/")
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Btn_Search_Click", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Puts a new image of a tab on the FTP host as type_code.jpg in the shop's folder under
    ''' remoteFolder, and returns that name; "" when the tab has no new image.
    ''' </summary>
    Private Function Upload_Image(ByVal Pic As PictureBox, ByVal Type_Name As String, ByVal Code As String) As String
        ' Only a picture marked "New" by paste or file pick is sent. The name is built from the
        ' tab's type and code, for example "offer_7.jpg".
        If Pic.Image Is Nothing OrElse Pic.Tag & "" <> "New" Then Return ""
        Dim File_Name As String = Type_Name & "_" & Code & ".jpg"
        Using Ms As New IO.MemoryStream
            ' Saved as JPEG whatever the source format, matching the .jpg name.
            Pic.Image.Save(Ms, Imaging.ImageFormat.Jpeg)
            Dim Request As Net.FtpWebRequest = CType(Net.WebRequest.Create("ftp://" & host & remoteFolder & shopFolder & "/" & File_Name), Net.FtpWebRequest)
            Request.Method = Net.WebRequestMethods.Ftp.UploadFile
            ' The whole JPEG is buffered so its length is known before the request stream opens.
            Request.ContentLength = Ms.Length
            Using Ftp_Stream As IO.Stream = Request.GetRequestStream()
                Ms.WriteTo(Ftp_Stream)
            End Using
            ' Reading the response completes the upload. A failure throws to the caller before the
            ' Tag is cleared, so the picture stays marked "New" for another try.
            Request.GetResponse().Close()
        End Using
        ' Clearing the mark stops a second Update Data from uploading the same picture again.
        Pic.Tag = ""
        Return File_Name
    End Function

    ''' <summary>
    ''' "Update Data" of each tab: uploads the tab's new image, then sends the item's categories
    ''' (as the Set panel's upload does) or the master's fields with the image name.
    ''' </summary>
    Private Sub BtnUpload_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnUpload.Click, BtnMajorUpload.Click, BtnMinorUpload.Click, BtnOfferUpload.Click, BtnSliderUpload.Click
        Dim strJson As String = ""
        Try
            ' BtnRefresh.Tag holds the last validated shop id, so validation runs once per change
            ' of Shop_id; a failed validation sends nothing.
            If BtnRefresh.Tag & "" <> Shop_id Then
                If validate_shop() = False Then Return
                BtnRefresh.Tag = Shop_id
            End If
            If sender Is BtnUpload Then
                ' The image goes up before the JSON. With no new image, item_image is sent as "".
                Dim Image_Name As String = Upload_Image(Pic_ItemImg, "item", Txt_Code.Text)
                strJson = "{""shopid"":""" & Shop_id & """,""data"":[{""item_code"":""" & Txt_Code.Text & """"
                ' Val turns a selected code into a number, so no selection sends "0"; codes go out
                ' as JSON strings, for example "major_code":"3".
                strJson = strJson & ",""major_code"":""" & Val(Cmb_Major.SelectedValue & "") & """,""minor_code"":""" & Val(Cmb_Minor.SelectedValue & "") & """"
                strJson = strJson & ",""inter_code"":""" & Val(Cmb_Inter.SelectedValue & "") & """,""offer_code"":""" & Val(Cmb_Offer.SelectedValue & "") & """"
                strJson = strJson & ",""item_image"":""" & Image_Name & """}]}"
                Send_Data(strJson, baseURL & Apiurl & "/update_category.php")
                Exit Sub
            End If
            Dim Tab_Page As Control = CType(sender, Control).Parent
            ' The type and code box come from the tab page's name: "TabMinor" gives type "minor"
            ' and the box Txt_MinorCode.
            Dim Type_Name As String = Mid(Tab_Page.Name, 4).ToLower
            Dim Code As String = Tab_Page.Controls("Txt_" & Mid(Tab_Page.Name, 4) & "Code").Text
            ' JsonConvert serializes the dictionary, escaping the values. The image entry is ""
            ' when the tab has no new picture.
            Dim Fields As New Dictionary(Of String, String) From {{"shopid", Shop_id}, {"type", Type_Name}, {"code", Code}, {"image", Upload_Image(Get_Tab_Picture(sender), Type_Name, Code)}}
            If sender Is BtnOfferUpload Then
                Fields.Add("name", Txt_OfferName.Text)
                Fields.Add("status", If(Chk_OfferStatus.Checked, "Y", "N"))
                ' Val reads the leading number, so "12.5" sends "12.5" and a blank box sends "0".
                Fields.Add("disperc", Val(Txt_OfferDisPerc.Text).ToString)
                Fields.Add("disprice", Val(Txt_OfferDisPrice.Text).ToString)
            ElseIf sender Is BtnSliderUpload Then
                Fields.Add("name", Txt_SliderName.Text)
                Fields.Add("status", If(Chk_SliderStatus.Checked, "Y", "N"))
            End If
            Send_Data(JsonConvert.SerializeObject(Fields), baseURL & Apiurl & "/update_master.php")
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "BtnUpload_Click", ex)
        End Try
    End Sub

#End Region

#Region "Sync to the web shop"

    ''' <summary>
    ''' Sends this shop's own data (the local database) to the web shop under the names of
    ''' Master_Column and Master_Cust_Column: "Sync Item" the items allowed for e-commerce, "Sync
    ''' Customer" the active customers.
    ''' </summary>
    Private Sub Btn_Sync_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_Expo_Webcart.Click, Btn_Expo_Customer.Click
        ' Json_Title names both the endpoint and the Sql_2_Json name: "item" posts to
        ' sync_item.php.
        Dim Json_Title As String
        Try
            If sender Is Btn_Expo_Webcart Then
                Json_Title = "item"
                ' The column aliases name the values sent. isnull gives '' where a lookup join
                ' finds no row, so missing names are sent as empty text.
                Sql = "Select i.Item_Code as Code, i.Item_Name as Full_Name, isnull(u.Uom_Name, '') as Uom, i.Item_Weight as Weight, isnull(i.Item_Short_Name, '') as General_Name"
                ' Each item gets a single EAN code, whichever one the server returns first.
                Sql += ", isnull(b.Brand_Name, '') as Brand, isnull((Select top 1 e.Item_Eancode from Mast_Item_Eancode e where e.Item_Code = i.Item_Code), '') as Eancode"
                Sql += ", i.Item_Comp as Company_code, isnull(c.Comp_Name, '') as Company, i.Item_Mfr as Mfr_code, isnull(m.Mfr_Name, '') as Mfr"
                Sql += ", i.Item_Cat_Major as Family_code, isnull(mj.Maj_Name, '') as Family, i.Item_Cat_Minor as Category_code, isnull(mn.Min_Name, '') as Category"
                Sql += ", i.Item_Cat_Inter as SubCategory_code, isnull(it.Int_Name, '') as SubCategory, i.Item_Selling as selling, i.Item_Mrp as mrp"
                ' Stock is the sum over the item's batches, 0 when it has none.
                Sql += ", isnull((Select sum(Batch_Cur_Stock) from Mast_Item_Batch where Batch_Item_Code = i.Item_Code), 0) as stock, i.Item_Status as status"
                Sql += " from Mast_Item i left outer join Mast_Uom u on u.Uom_Code = i.Item_Uom left outer join Mast_Brand b on b.Brand_Code = i.Item_Brand"
                Sql += " left outer join Mast_Company c on c.Comp_Code = i.Item_Comp left outer join Mast_Mfr m on m.Mfr_Code = i.Item_Mfr"
                Sql += " left outer join Mast_Category_Major mj on mj.Maj_Code = i.Item_Cat_Major left outer join Mast_Category_Minor mn on mn.Min_Code = i.Item_Cat_Minor"
                ' Only items with Item_Allow_Ecommerce = 1 are sent.
                Sql += " left outer join Mast_Category_Inter it on it.Int_Code = i.Item_Cat_Inter where i.Item_Allow_Ecommerce = 1"
            Else
                Json_Title = "customer"
                Sql = "Select Cust_Code as code, Cust_Id as id, Cust_Name as name, Cust_Mobile as mobile, Cust_Phone_Res as resmobile, Cust_Address_1 as addr1"
                ' Only customers with Cust_Status = 1 are sent.
                Sql += ", Cust_Address_2 as addr2, Cust_Address_3 as addr3, Cust_Place as place, Cust_City as city, Cust_PinCode as pincode from Mast_Customer where Cust_Status = 1"
            End If
            ' The Sql_2_Json text sits between a comma and the closing brace, so it must be a JSON
            ' member, the "data" array, for the body to parse.
            Send_Data("{""shopid"":""" & Shop_id & """," & Sql_2_Json(Con, Sql, "Sync_" & Json_Title, "data") & "}", baseURL & Apiurl & "/sync_" & Json_Title & ".php")
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Btn_Sync_Click", ex)
        End Try
    End Sub

    ''' <summary>
    ''' "Sync Images": each item shown without an image is given the one put in the shop's folder on the
    ''' FTP host under the name "Update Data" gives an item's image (item_code.jpg), sent with its
    ''' categories as the Set panel's upload sends them.
    ''' </summary>
    Private Sub Btn_MapImage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_MapImage.Click
        Dim Rows As New List(Of Dictionary(Of String, String))
        Try
            For Each Row As DataGridViewRow In Dgv.Rows
                ' Only rows now shown in the grid without an image are checked, so a grid filter
                ' limits the sync.
                If Get_Cell(Row, "item_image") <> "" Then Continue For
                Dim File_Name As String = "item_" & Get_Cell(Row, "item_code") & ".jpg"
                ' Each candidate row costs one FTP request; rows whose file is absent are left
                ' out.
                If Not Ftp_File_Exists(File_Name) Then Continue For
                ' Writing the name into the cell updates the bound row too, so the grid shows it
                ' at once.
                Row.Cells("item_image").Value = File_Name
                ' Codes go through Val as in the item upload, so a blank code is sent as "0".
                Rows.Add(New Dictionary(Of String, String) From {{"item_code", Get_Cell(Row, "item_code")}, {"major_code", CStr(Val(Get_Cell(Row, "major_code")))},
                         {"minor_code", CStr(Val(Get_Cell(Row, "minor_code")))}, {"inter_code", CStr(Val(Get_Cell(Row, "inter_code")))},
                         {"offer_code", CStr(Val(Get_Cell(Row, "offer_code")))}, {"item_image", File_Name}})
            Next
            ' With nothing matched, the status shows 0 and no request is sent.
            If Rows.Count = 0 Then
                Sb_UploadStatus.Text = "0"
                Exit Sub
            End If
            ' The body has the same shape as the single-item upload, {"shopid":..., "data":[...]},
            ' with one entry per matched row.
            Send_Data(JsonConvert.SerializeObject(New Dictionary(Of String, Object) From {{"shopid", Shop_id}, {"data", Rows}}), baseURL & Apiurl & "/update_category.php")
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Btn_MapImage_Click", ex)
        End Try
    End Sub

    ''' <summary>True when the shop's folder on the FTP host holds a file of that name.</summary>
    Private Function Ftp_File_Exists(ByVal File_Name As String) As Boolean
        Dim Request As Net.FtpWebRequest = CType(Net.WebRequest.Create("ftp://" & host & remoteFolder & shopFolder & "/" & File_Name), Net.FtpWebRequest)
        ' A file-size request is used only to test existence; no file content is fetched.
        Request.Method = Net.WebRequestMethods.Ftp.GetFileSize
        Try
            Request.GetResponse().Close()
            Return True
        Catch ex As Net.WebException
            Return False
        End Try
    End Function

#End Region

End Class
