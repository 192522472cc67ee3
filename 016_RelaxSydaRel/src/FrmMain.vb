' Drives a main window that loads item data from a remote API and lets the user filter it and set
' offer values on it. On load, the form reads the API and FTP settings and ends the application if
' either is missing. It then adds the offer controls and the filter context menu in code, fills
' the field-name tables, and wires shared event handlers. The Refresh button rechecks the selected
' shop, builds a JSON filter fragment and passes it to Load_SubMasters. Send_Data posts a JSON
' payload and reports the reply in the status bar.
Imports Newtonsoft.Json
Imports ZendeNo

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared API helper; Form1_Load uses it to read the base URL, FTP host, API URL and image
    ''' folder.
    ''' </summary>
    Private MyApi As New ZendeNo.Cls_API
    ''' <summary>
    ''' Set by get_shopid during load; BtnRefresh compares it with its own Tag to detect a shop
    ''' change.
    ''' </summary>
    Private Shop_id As String
    Private remoteFolder As String      ' ftp Folder
    Private hostuimages As String
    Private Apiurl As String
    Private baseURL As String
    Private host As String

    ''' <summary>
    ''' These offer controls are created in code, not by the designer; Form1_Load sets their parent,
    ''' position and handlers.
    ''' </summary>
    Private Txt_OfferDisPerc As New ZendeNo.Bp_TextBox
    Private Txt_OfferDisPrice As New ZendeNo.Bp_TextBox
    Private Lbl_Offfilter As New Label
    Private Cmb_OffFilter As New ComboBox
    Private Cmb_OffSet As New ComboBox

#Region "Offer Data Next"
    ''' <summary>
    ''' Filter context menu, built item by item at the end of Form1_Load.
    ''' </summary>
    Private MnuFilter As New ContextMenuStrip

#End Region

#Region "Master Class "
    ''' <summary>
    ''' Named row indexes into Master_Column, so other code can refer to the category, price, stock
    ''' and status slots without bare numbers.
    ''' </summary>
    Const Field_Item_Cat_Major As Integer = 12
    Const Field_Item_Cat_Minor_Code As Integer = 13
    Const Field_Item_Cat_Minor As Integer = 14
    Const Field_Item_Cat_Inter_Code As Integer = 15
    Const Field_Item_Selling As Integer = 17
    Const Field_Item_Mrp As Integer = 18
    Const Field_Item_Stock As Integer = 19
    Const Field_Item_Status As Integer = 20
    ''' <summary>
    ''' Row 21 is the last index Master_Column is sized to hold, and Form1_Load leaves that row
    ''' without a name.
    ''' </summary>
    Const Field_Item_Rows As Integer = 21


    ''' <summary>
    ''' Two-dimensional tables: column 0 of each row holds a field name, and columns 1 and 2 are
    ''' left empty by Form1_Load.
    ''' </summary>
    Private Master_Column(,) As String
    Private Master_Cust_Column(,) As String
    Private Master_CustItem_Column(,) As String

#End Region

    Friend WithEvents Lbl_IntFilter As System.Windows.Forms.Label
    Friend WithEvents Cmb_IntFilter As System.Windows.Forms.ComboBox
    Friend WithEvents Cmb_MinFilter As System.Windows.Forms.ComboBox
    Friend WithEvents Cmb_MajFilter As System.Windows.Forms.ComboBox
    Friend WithEvents BtnRefresh As System.Windows.Forms.Button
    Friend WithEvents PanEdit As System.Windows.Forms.Panel
    Friend WithEvents LblEdit As System.Windows.Forms.Label
    Friend WithEvents BtnSetUpload As System.Windows.Forms.Button
    Friend WithEvents BtnSetValue As System.Windows.Forms.Button
    Friend WithEvents Cmb_IntSet As System.Windows.Forms.ComboBox
    Friend WithEvents Cmb_MinSet As System.Windows.Forms.ComboBox
    Friend WithEvents Cmb_MajSet As System.Windows.Forms.ComboBox
    Friend WithEvents Txt_OfferName As System.Windows.Forms.TextBox
    Friend WithEvents Chk_OfferStatus As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Posts _SendData as UTF-8 JSON to Url and shows the outcome in Sb_UploadStatus; a reply with
    ''' no "{" in it is ignored and the status bar is left as it was.
    ''' </summary>
    Private Sub Send_Data(ByVal _SendData As String, ByVal Url As String)

        Dim result As String
        Dim data As Byte() = System.Text.Encoding.UTF8.GetBytes(_SendData)
        ' A new throwaway Label is passed on each call.
        result = SendRequest(Url, data, "application/json", "POST", New Label, "")

        ' InStr returns the 1-based position, so any reply containing "{" counts as true, and 0
        ' means it is not there.
        If InStr(result, "{") Then
            Dim R_Data = JsonConvert.DeserializeObject(result)
            ' Status 1 means success, and the status bar then shows the record count. Status 1
            ' with 0 records is still shown as an error in red, and the payload that was sent
            ' appears in a message box.
            If Val(R_Data("status").ToString & "") = 1 Then
                Sb_UploadStatus.Text = Val(R_Data("records").ToString & "")
                Sb_UploadStatus.BackColor = Sb_RecordLbl.BackColor
                If Val(R_Data("records").ToString & "") = 0 Then
                    Sb_UploadStatus.Text = "Error"
                    Sb_UploadStatus.BackColor = Color.Red
                    MsgBox(_SendData)
                End If
            Else
                ' When "error" is missing, If() falls back to "", and the code then tries
                ' "status_errormsg" instead.
                Sb_UploadStatus.Text = If(R_Data("error"), "").ToString & ""

                If Sb_UploadStatus.Text = "" Then
                    Sb_UploadStatus.Text = R_Data("status_errormsg").ToString & ""
                End If
            End If
        End If
    End Sub

#Region "Control_key_Event"
    Private Sub FrmMain_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Only a bare F2 toggles the edit panel; Ctrl+F2 or Shift+F2 do nothing.
        If Not e.Control And Not e.Shift And e.KeyCode = Keys.F2 Then
            show_PanEdit()
        End If
    End Sub

#End Region

#Region "PanEdit"

    Private Sub LblEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LblEdit.Click
        show_PanEdit()
    End Sub

    ''' <summary>
    ''' Shows either PanEdit or LblEdit, never both. Each call flips the panel, and the label takes
    ''' the opposite state. A non-empty LblEdit.Tag overrides this and hides both.
    ''' </summary>
    Sub show_PanEdit()

        PanEdit.Visible = Not PanEdit.Visible
        LblEdit.Visible = Not PanEdit.Visible

        If LblEdit.Tag <> "" Then
            PanEdit.Visible = False
            LblEdit.Visible = False
        End If
    End Sub

#End Region

#Region "Form Load"

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim opj As Object
        ' These two calls run before Get_BaseURL, which needs the settings they prepare.
        Get_Application_Path()
        Check_RegisterIni()

        MyApi.Get_BaseURL(baseURL, host, Apiurl, hostuimages, "BPAL")
        ' The FTP target is the image folder under /public_html; for example, "/img" becomes
        ' "/public_html/img".
        remoteFolder = "/public_html" & hostuimages

        ' End stops the whole application at once, so the rest of the form setup never runs
        ' without a base URL or FTP host.
        If baseURL = "" Then
            MsgBox("Base URL is Empty", vbCritical)
            End
        End If


        If host = "" Then
            MsgBox("Base FTP is Empty", vbCritical)
            End
        End If

        ' Placed in the same container as Txt_OfferName and next in tab order after it; both offer
        ' boxes share Obj_TextChanged.
        With Txt_OfferDisPerc
            .Parent = Txt_OfferName.Parent
            .Name = "Txt_OfferDisPerc"
            .Location = New Point(88, 33)
            .Size = New Size(88, 23)
            .TabIndex = Txt_OfferName.TabIndex + 1

            .Format = Bp_TextBox.Bp_Text_Format._Numbers
            .Restrict_Background_Color = True

            AddHandler .TextChanged, AddressOf Obj_TextChanged
        End With

        With Txt_OfferDisPrice
            .Parent = Txt_OfferDisPerc.Parent
            .Name = "Txt_OfferDisPrice"
            .Location = New Point(88, 59)
            .Size = New Size(88, 23)
            .TabIndex = Txt_OfferDisPerc.TabIndex + 1

            .Format = Bp_TextBox.Bp_Text_Format._Numbers
            .Restrict_Background_Color = True

            AddHandler .TextChanged, AddressOf Obj_TextChanged
        End With


        ' Sized 0..21 by 0..2. Rows 0 to 20 get field names, and the Field_Item_* constants mark
        ' the rows that other code reads by name.
        ReDim Master_Column(21, 2)
        Master_Column(0, 0) = "Code"
        Master_Column(1, 0) = "Full_Name"
        Master_Column(2, 0) = "Uom"
        Master_Column(3, 0) = "Weight"
        Master_Column(4, 0) = "General_Name"
        Master_Column(5, 0) = "Brand"
        Master_Column(6, 0) = "Eancode"
        Master_Column(7, 0) = "Company_code"
        Master_Column(8, 0) = "Company"
        Master_Column(9, 0) = "Mfr_code"
        Master_Column(10, 0) = "Mfr"
        Master_Column(11, 0) = "Family_code"
        Master_Column(Field_Item_Cat_Major, 0) = "Family"
        Master_Column(Field_Item_Cat_Minor_Code, 0) = "Category_code"
        Master_Column(Field_Item_Cat_Minor, 0) = "Category"
        Master_Column(Field_Item_Cat_Inter_Code, 0) = "SubCategory_code"
        Master_Column(16, 0) = "SubCategory"
        Master_Column(Field_Item_Selling, 0) = "selling"
        Master_Column(Field_Item_Mrp, 0) = "mrp"
        Master_Column(Field_Item_Stock, 0) = "stock"
        Master_Column(Field_Item_Status, 0) = "status"

        ' Rows 0 to 10 hold the customer field names, and row 11 is left unset.
        ReDim Master_Cust_Column(11, 2)
        Master_Cust_Column(0, 0) = "code"
        Master_Cust_Column(1, 0) = "id"
        Master_Cust_Column(2, 0) = "name"
        Master_Cust_Column(3, 0) = "mobile"
        Master_Cust_Column(4, 0) = "resmobile"
        Master_Cust_Column(5, 0) = "addr1"
        Master_Cust_Column(6, 0) = "addr2"
        Master_Cust_Column(7, 0) = "addr3"
        Master_Cust_Column(8, 0) = "place"
        Master_Cust_Column(9, 0) = "city"
        Master_Cust_Column(10, 0) = "pincode"

        ' Rows 0 to 3 hold the customer-item link field names, and row 4 is left unset.
        ReDim Master_CustItem_Column(4, 2)
        Master_CustItem_Column(0, 0) = "custcode"
        Master_CustItem_Column(1, 0) = "custname"
        Master_CustItem_Column(2, 0) = "itemcode"
        Master_CustItem_Column(3, 0) = "itemname"


        ' Tab sits against the right edge with a 5 px margin, and the browser and grid fill the
        ' rest with a 10 px gap. For example, a client width of 1000 and a Tab width of 300 give
        ' Tab.Left 695 and a grid width of 680.
        Tab.Left = Me.ClientSize.Width - Tab.Width - 5
        WebBrow_Search.Left = 5
        WebBrow_Search.Width = Tab.Left - WebBrow_Search.Left - 10

        Dgv.Left = WebBrow_Search.Left
        Dgv.Width = WebBrow_Search.Width

        ' Right-aligns the button to the browser width; with width 680 and an 80 px button, Left
        ' becomes 600.
        BtnRefresh.Left = WebBrow_Search.Width - BtnRefresh.Width
        BtnRefresh.Visible = True

        ' The offer filter label goes right of Lbl_IntFilter and stretches to 4 px short of
        ' BtnRefresh, so it fills the gap in that filter row.
        With Lbl_Offfilter
            .Parent = Lbl_IntFilter.Parent
            .Name = "Lbl_Offfilter"
            .Left = Lbl_IntFilter.Left + Lbl_IntFilter.Width + 6
            .Top = Lbl_IntFilter.Top
            .Width = BtnRefresh.Left - .Left - 4
            .Height = Lbl_IntFilter.Height
            .Font = Lbl_IntFilter.Font
            .Text = "Offer"
            .TextAlign = Lbl_IntFilter.TextAlign
        End With

        ' Copies style and autocomplete settings from Cmb_MajFilter so the new combo behaves like
        ' the designer-made filters.
        With Cmb_OffFilter
            .Parent = Lbl_Offfilter.Parent
            .Name = "Cmb_OffFilter"
            .Left = Lbl_Offfilter.Left
            .Top = Cmb_IntFilter.Top
            .Width = Lbl_Offfilter.Width
            .Height = Cmb_MajFilter.Height
            .Font = Cmb_MajFilter.Font
            .FlatStyle = Cmb_MajFilter.FlatStyle
            .AutoCompleteMode = Cmb_MajFilter.AutoCompleteMode
            .AutoCompleteSource = Cmb_MajFilter.AutoCompleteSource
            .DropDownStyle = Cmb_MajFilter.DropDownStyle
        End With

        ' Stretches the edit panel to the right edge of BtnRefresh, so it lines up with the filter
        ' row.
        With PanEdit
            .Width = BtnRefresh.Left + BtnRefresh.Width - .Left
        End With

        With BtnSetUpload
            .Left = .Parent.ClientSize.Width - BtnSetUpload.Width
        End With

        With BtnSetValue
            .Left = BtnSetUpload.Left - BtnSetValue.Width
        End With

        ' Moved onto the form itself so the label stays visible while PanEdit is hidden; it has
        ' the panel's width and sits 2 px above the grid.
        With LblEdit
            .Parent = Me
            .Width = PanEdit.Width
            .Left = PanEdit.Left
            .Top = Dgv.Top - .Height - 2
        End With

        ' Fills the space between Cmb_IntSet and BtnSetValue, styled like Cmb_MajSet.
        With Cmb_OffSet
            .Parent = Cmb_IntSet.Parent
            .Name = "Cmb_OffSet"
            .Left = Cmb_IntSet.Left + Cmb_IntSet.Width + 6
            .Top = Cmb_IntSet.Top
            .Width = BtnSetValue.Left - .Left
            .Height = Cmb_MajSet.Height
            .Font = Cmb_MajSet.Font
            .FlatStyle = Cmb_MajSet.FlatStyle
            .AutoCompleteMode = Cmb_MajSet.AutoCompleteMode
            .AutoCompleteSource = Cmb_MajSet.AutoCompleteSource
            .DropDownStyle = Cmb_MajSet.DropDownStyle
        End With


        ' One Object variable is reused for each menu entry. The header label and the separators
        ' get no click handler; every clickable item shares obj_Click.
        opj = New ToolStripLabel
        With opj
            .Name = "Head"
            .Text = "Filter"
            .Font = New Font("Verdana", 10, FontStyle.Bold)
        End With
        With MnuFilter.Items
            .Add(opj)
        End With

        opj = New ToolStripSeparator
        With MnuFilter.Items
            .Add(opj)
        End With

        opj = New ToolStripMenuItem
        With opj
            .Name = "Selected"
            .Text = "Selected value"
        End With
        With MnuFilter.Items
            .Add(opj)
        End With
        AddHandler DirectCast(opj, ToolStripMenuItem).Click, AddressOf obj_Click
        opj = New ToolStripMenuItem
        With opj
            .Name = "nonempty"
            .Text = "Non Empty"
        End With
        With MnuFilter.Items
            .Add(opj)
        End With
        AddHandler DirectCast(opj, ToolStripMenuItem).Click, AddressOf obj_Click
        opj = New ToolStripMenuItem
        With opj
            .Name = "empty"
            .Text = "Empty"
        End With
        With MnuFilter.Items
            .Add(opj)
        End With
        AddHandler DirectCast(opj, ToolStripMenuItem).Click, AddressOf obj_Click

        opj = New ToolStripSeparator
        With MnuFilter.Items
            .Add(opj)
        End With

        opj = New ToolStripMenuItem
        With opj
            .Name = "begin"
            .Text = "begins with..."
        End With
        With MnuFilter.Items
            .Add(opj)
        End With
        AddHandler DirectCast(opj, ToolStripMenuItem).Click, AddressOf obj_Click

        opj = New ToolStripMenuItem
        With opj
            .Name = "end"
            .Text = "end with..."
        End With
        With MnuFilter.Items
            .Add(opj)
        End With
        AddHandler DirectCast(opj, ToolStripMenuItem).Click, AddressOf obj_Click

        opj = New ToolStripMenuItem
        With opj
            .Name = "contain"
            .Text = "contains ..."
        End With
        With MnuFilter.Items
            .Add(opj)
        End With
        AddHandler DirectCast(opj, ToolStripMenuItem).Click, AddressOf obj_Click

        opj = New ToolStripSeparator
        With MnuFilter.Items
            .Add(opj)
        End With

        opj = New ToolStripMenuItem
        With opj
            .Name = "Clear"
            .Text = "Clear Filter"
        End With
        With MnuFilter.Items
            .Add(opj)
        End With
        AddHandler DirectCast(opj, ToolStripMenuItem).Click, AddressOf obj_Click


        ' The shop id is fetched before the grid is set up; the grid stays hidden until data is
        ' loaded.
        get_shopid()
        With Dgv
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToResizeRows = False
            .AllowUserToOrderColumns = False

            .AlternatingRowsDefaultCellStyle.BackColor = Color.LightGray
            .ColumnHeadersDefaultCellStyle.Font = New Font("verdana", 10, FontStyle.Bold)
            .Font = New Font("verdana", 9, FontStyle.Regular)
            .RowTemplate.MinimumHeight = 28
            .Visible = False

            AddHandler .RowEnter, AddressOf Obj_RowEnter
        End With

        AddHandler Chk_OfferStatus.CheckedChanged, AddressOf Obj_CheckedChanged
        AddHandler Chk_OfferStatus.GotFocus, AddressOf Obj_GotFocus
        AddHandler Chk_OfferStatus.LostFocus, AddressOf Obj_LostFocus

        ' All six category combos share one handler. SelectionChangeCommitted fires only on a user
        ' choice, not when code sets the selection.
        AddHandler Cmb_MajFilter.SelectionChangeCommitted, AddressOf Obj_SelectionChangeCommitted
        AddHandler Cmb_MinFilter.SelectionChangeCommitted, AddressOf Obj_SelectionChangeCommitted
        AddHandler Cmb_IntFilter.SelectionChangeCommitted, AddressOf Obj_SelectionChangeCommitted
        AddHandler Cmb_MajSet.SelectionChangeCommitted, AddressOf Obj_SelectionChangeCommitted
        AddHandler Cmb_MinSet.SelectionChangeCommitted, AddressOf Obj_SelectionChangeCommitted
        AddHandler Cmb_IntSet.SelectionChangeCommitted, AddressOf Obj_SelectionChangeCommitted


        ' The blank first entry is selected, so no type is chosen at start.
        With CmbType
            .Items.Add("")
            .Items.Add("Item")
            .Items.Add("Major")
            .Items.Add("Minor")
            .Items.Add("Inter")
            .SelectedIndex = 0
        End With
        With CmbCondition
            .Items.Add("Begins with")
            .Items.Add("End with")
            .Items.Add("contains")
            .SelectedIndex = 0
        End With

    End Sub

#End Region

#Region "Refresh Button Clicked "

    Private Sub BtnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRefresh.Click
        Dim Select_Fields As String
        Dim Filter_Values As String

        Select_Fields = ""

        ' Tag holds the shop id of the last refresh. If the shop has changed and validate_shop
        ' fails, nothing is loaded and Tag keeps the old id, so the check runs again on the next
        ' click.
        If BtnRefresh.Tag & "" <> Shop_id Then
            If validate_shop() = False Then Return
            BtnRefresh.Tag = Shop_id
            ' Reruns the shop combo's selection logic so the data that depends on the shop is set
            ' for the new shop before loading.
            Obj_SelectedIndexChanged(Cmb_Shop, New System.EventArgs)
        End If

        Filter_Values = get_Filter_Data("", False)

        ' The fragment starts with a comma so it can be added after other members of a JSON
        ' object; a filter "abc" gives ,"type":"item","filter":"abc".
        Select_Fields = ",""type"":""item"""
        Select_Fields = Select_Fields & ",""filter"":""" & Filter_Values & """"

        Load_SubMasters(Select_Fields)

        ' After a refresh, an open edit panel is closed through the same toggle the label click
        ' uses.
        If PanEdit.Visible Then
            LblEdit_Click(LblEdit, New System.EventArgs)
        End If

    End Sub

#End Region

End Class
