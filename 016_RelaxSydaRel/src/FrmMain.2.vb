Imports Newtonsoft.Json
Imports System.Text
Imports System.Runtime.InteropServices


Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    Dim Obj_Btn_Search As Button
    Dim Major_Dt As DataTable
    Dim Minor_Dt As DataTable
    Dim Inter_Dt As DataTable
    Dim Offer_Dt As DataTable
    Dim Slider_Dt As DataTable
    Dim SubMaster_Dt As DataTable
    Dim Item_Dt As DataTable
    Dim Tmp_Dv As DataView

    Friend WithEvents Cmb_Offer As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' Builds a DataView row-filter expression from the filter combos, joined with " and ". A combo
    ''' whose Name equals Name (case-insensitive) is skipped, so the combo being changed can be left
    ''' out of its own filter. A SelectedValue below 0 adds no clause, and with nothing selected the
    ''' result is "". Example: major 3 and minor 7 give "major_code = 3 and minor_code = 7".
    ''' </summary>
    Private Function get_Filter_Data(Name As String, is_Fill_Category As Boolean)

        Dim Tmp_Filter As String = ""
        Dim Tmp_Str As String = ""

        Tmp_Filter = ""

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

        ' LblEdit is reset on every call. It becomes visible, with Tag "", only when a name clause
        ' is added below; otherwise Tag stays ".".
        LblEdit.Visible = False
        LblEdit.Tag = "."

        ' Offer and name-search clauses apply only when is_Fill_Category is False.
        If is_Fill_Category = False Then
            If Cmb_OffFilter.SelectedValue >= 0 Then
                If Tmp_Filter <> "" Then
                    Tmp_Filter = Tmp_Filter + " and "
                End If
                Tmp_Filter = Tmp_Filter & "offer_code = " & Cmb_OffFilter.SelectedValue
            End If

            ' Index 0 of CmbType, or an empty TxtFilter, means no name search. The column is the
            ' CmbType text lowered plus "_name", e.g. "Item" gives "item_name", so the combo
            ' entries must match column prefixes.
            If CmbType.SelectedIndex > 0 And TxtFilter.Text <> "" Then
                If Tmp_Filter <> "" Then
                    Tmp_Filter = Tmp_Filter + " and "
                End If
                Tmp_Str = CmbType.Text.ToLower + "_name"
                ' A condition containing "beg" matches a prefix, one containing "end" matches a
                ' suffix, and anything else matches anywhere. Single quotes are doubled so the
                ' text stays inside the literal, e.g. O'Neil with begins gives like 'O''Neil%'.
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
    ''' Same first three clauses as get_Filter_Data, but read from the *Set combos. It adds no offer
    ''' or name clause and leaves LblEdit alone.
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

    Private Sub Set_Combobox(ByVal Obj As ComboBox, ByVal Dt As DataTable, ByVal ValueMember As String, ByVal DisplayMember As String)
        With Obj
            ' The bound table is renamed to the combo's name, replacing any name set before this
            ' call.
            Dt.TableName = .Name
            .DataSource = Dt
            .ValueMember = ValueMember
            .DisplayMember = DisplayMember
        End With
    End Sub

    Private Sub Load_SubMasters(FilterData As String)
        Dim ApiResult As String
        Dim byteSend As Byte()
        ' The request body is JSON built by hand. FilterData is appended as-is after the shopid
        ' pair, so it must be empty or start with a comma followed by complete "key":value pairs.
        Dim Cmd_Str As String = "{"
        Cmd_Str = Cmd_Str + """shopid"":""" + Shop_id + """"
        Cmd_Str = Cmd_Str + FilterData
        Cmd_Str = Cmd_Str + "}"
        byteSend = Encoding.UTF8.GetBytes(Cmd_Str)
        ApiResult = SendRequest(baseURL + Apiurl + "/get_master.php", byteSend, "application/json", "POST", New Label, "")

        ' The response is parsed only if it contains "{". Otherwise no table changes and the grid
        ' is not re-aligned. A "[]" anywhere in the response also hides LblEdit.
        If InStr(ApiResult, "{") <> 0 Then
            If InStr(ApiResult, "[]") <> 0 Then
                LblEdit.Visible = False
                LblEdit.Tag = "."
            End If
            Dim Data = JsonConvert.DeserializeObject(ApiResult)

            ' Each section is loaded only when its key is present and not an empty array.
            ' Otherwise the previous table and combo binding are kept.
            If Data("major") IsNot Nothing Then
                If Data("major").ToString <> "" And Data("major").ToString <> "[]" Then
                    Major_Dt = JsonConvert.DeserializeObject(Of DataTable)(Data("major").ToString)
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
                    ' Set_Combobox on the next line renames this table to Cmb_Offer's name.
                    Offer_Dt.TableName = "offer"
                    Set_Combobox(Cmb_Offer, Offer_Dt, "offer_code", "offer_name")
                End If
            End If

            If Data("slider") IsNot Nothing Then
                If Data("slider").ToString <> "" And Data("slider").ToString <> "[]" Then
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
                    Tmp_Dv = New DataView(Item_Dt)
                    With Dgv
                        ' Grid styling and the RowEnter handler are set only while the grid has no
                        ' columns, i.e. on the first load. Repeating AddHandler would fire
                        ' Obj_RowEnter twice per row.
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
            ' Runs after every successful parse so the current tab shows the fresh data.
            aligin_dgv(Tab.SelectedTab.Name)
        End If
    End Sub


    Private Sub Tab_Selected(sender As Object, e As System.Windows.Forms.TabControlEventArgs) Handles Tab.Selected
        aligin_dgv(e.TabPage.Name)
    End Sub

    Private Sub aligin_dgv(tabname As String)
        With Dgv
            If .Visible = False Then
                .Visible = True
                WebBrow_Search.Visible = False
            End If
            ' Clearing the source first drops the previous tab's columns before the new table
            ' binds.
            .DataSource = Nothing
            Select Case tabname.ToLower
                Case "tabmajor".ToLower
                    ' Major and minor rows come from the item table as distinct code/name/image
                    ' rows sorted by name. A category with no items therefore does not appear;
                    ' e.g. 50 items across 4 majors give 4 rows.
                    .DataSource = New DataView(Item_Dt.DefaultView.ToTable("major", True, "major_code", "major_name", "major_image"), "", "major_name", DataViewRowState.CurrentRows)
                Case "tabminor".ToLower
                    .DataSource = New DataView(Item_Dt.DefaultView.ToTable("minor", True, "minor_code", "minor_name", "minor_image"), "", "minor_name", DataViewRowState.CurrentRows)
                Case "taboffer".ToLower
                    .DataSource = New DataView(Offer_Dt, "", "", DataViewRowState.CurrentRows)
                Case "tabslider".ToLower
                    .DataSource = New DataView(Slider_Dt, "", "", DataViewRowState.CurrentRows)
                Case "tabitem".ToLower
                    .DataSource = New DataView(Item_Dt, "", "", DataViewRowState.CurrentRows)
            End Select

            ' A tab name not listed above leaves no source, so the count shows "0".
            If .ColumnCount > 0 Then
                If tabname.ToLower = "tabitem".ToLower Then
                    .Columns("item_code").Visible = False
                    .Columns("major_code").Visible = False
                    .Columns("minor_code").Visible = False
                    .Columns("inter_code").Visible = False
                    .Columns("offer_code").Visible = False
                    .Columns("major_image").Visible = False
                    .Columns("minor_image").Visible = False
                    ' Widths are fractions of the grid width, e.g. a 1000 px grid gives 200 px
                    ' each here and 120 px for offer_name.
                    .Columns("item_name").Width = CInt(.Width * 0.2)
                    .Columns("item_display_name").Width = CInt(.Width * 0.2)

                    .Columns("item_uom").Width = 60
                    .Columns("item_weight").Width = 60
                    .Columns("item_weight").Frozen = True
                    .Columns("offer_name").Width = CInt(.Width * 0.12)

                ElseIf tabname.ToLower = "taboffer".ToLower Then
                    ' Offer columns are addressed by position, so the service must send them in
                    ' this order: 0 code, 1 name, 2 image, 3 hidden, 4 status, 5 discount %, 6
                    ' discount rate. The header texts also drive Dgv_CellFormatting. For a 1000 px
                    ' grid the widths are 500+180+100+100+100 = 980, leaving 20 px.
                    .Columns(1).HeaderText = "Name"
                    .Columns(2).HeaderText = "Image"
                    .Columns(4).HeaderText = "Status"
                    .Columns(5).HeaderText = "Dis %"
                    .Columns(6).HeaderText = "Dis Rate"

                    .Columns(0).Visible = False
                    .Columns(1).Width = CInt(.Width * 0.5)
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
                    .Columns(0).Visible = False
                    .Columns(1).Width = CInt(.Width * 0.5)
                    .Columns(2).Width = CInt(.Width * 0.5 - 20)
                End If
                Sb_RecordCount.Text = CStr(CType(.DataSource, DataView).Count)
            Else
                Sb_RecordCount.Text = "0"
            End If
        End With

    End Sub

    Private Sub Dgv_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles Dgv.CellFormatting
        With Dgv
            ' Columns are picked by header text, so renaming a header in aligin_dgv changes how it
            ' is shown. Any non-empty image value shows "Image Available". A status of Y in any
            ' case shows Active, and any other value shows In-Active and turns the whole row
            ' orange-red.
            If InStr(.Columns(e.ColumnIndex).HeaderText.ToLower, "image".ToLower) <> 0 Then
                If e.Value <> "" Then
                    e.Value = "Image Available"
                    e.CellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                Else
                    e.Value = ""
                End If
            ElseIf InStr(.Columns(e.ColumnIndex).HeaderText.ToLower, "status".ToLower) <> 0 Then
                If e.Value.ToString.ToUpper = "Y" Then
                    e.Value = "Active"
                    .Rows(e.RowIndex).DefaultCellStyle.ForeColor = .DefaultCellStyle.ForeColor
                Else
                    e.Value = "In-Active"
                    .Rows(e.RowIndex).DefaultCellStyle.ForeColor = Color.OrangeRed
                End If
            End If
        End With
    End Sub

    Private Sub WebBrow_Search_VisibleChanged(sender As Object, e As System.EventArgs) Handles WebBrow_Search.VisibleChanged
        ' While the browser is shown, the button's caption is kept in its Tag. On hide the caption
        ' is restored and the reference dropped, so later visibility changes do nothing until
        ' Obj_Btn_Search is set again.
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
    ''' The label follows the checked state; the leading space is part of the text.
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
    ''' Discount percent and discount price exclude each other. Typing in one disables the other,
    ''' and emptying it enables the other again. Boxes are matched by Name.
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

End Class
