' Shows a scrolling list of open tickets for one table or customer, or the latest paid bills, as a
' WinForms panel. There is a header with the name and total, one row per ticket, and Merge and
' Close buttons. The host sets Ticket_Type, Order_Type and Table_Dv, then calls On_CreateControl
' once; that builds the child controls and loads the list through Show_Ticket_Details. Toggling
' ticket buttons records bill numbers in the shared Bill_Nos string, and the Merge button turns
' that string into Merge_Tickets or Show_Ticket_Selected events. Row clicks raise
' Show_Ticket_Selected with the row's bill number.
Imports System.Windows.Forms
Public Class Cls_Show_Ticket
    Inherits Panel

    ''' <summary>
    ''' The mode picks the source tables, the label on the Merge button, and what MergeTicket does
    ''' with the selection.
    ''' </summary>
    Public Enum Show_Ticket_Type
        Show_Tickets = 0
        Show_Bills = 1
        Show_Preview = 2
    End Enum

    ''' <summary>
    ''' Show_Ticket_Details reads only row 0. That row supplies Table_No and Table_Id in order type
    ''' 1, and Bill_Cust_Code and Bill_Cust_Name in types 2 and 3.
    ''' </summary>
    Private Prop_Table_Dv As New DataView
    Public Property Table_Dv As DataView
        Get
            Return Prop_Table_Dv
        End Get
        Set(ByVal Dv As DataView)
            Prop_Table_Dv = Dv
        End Set
    End Property

    ''' <summary>
    ''' Values 1, 2 and 3 are matched against Order_Parent_Type in the queries and also choose the
    ''' header text and font size.
    ''' </summary>
    Private Prop_Order_Type As Integer = 1
    Public Property Order_Type As Integer
        Get
            Return Prop_Order_Type
        End Get
        Set(ByVal value As Integer)
            Prop_Order_Type = value
        End Set
    End Property

    Private Prop_Show_Ticket_Type As Show_Ticket_Type = Show_Ticket_Type.Show_Tickets
    Public Property Ticket_Type As Show_Ticket_Type
        Get
            Return Prop_Show_Ticket_Type
        End Get
        Set(ByVal value As Show_Ticket_Type)
            Prop_Show_Ticket_Type = value
            ' Changing mode drops any selection. The three labels chosen here match those set in
            ' _Pan_Bot, so both places must be changed together.
            Bill_Nos = ""
            With Bot_Btn_Merge
                .Label_Text = "Merge Ticket"
                If Prop_Show_Ticket_Type = Show_Ticket_Type.Show_Preview Then
                    .Label_Text = "Reprint Multiple Bills"
                ElseIf Prop_Show_Ticket_Type = Show_Ticket_Type.Show_Bills Then
                    .Label_Text = "Edit Bill"
                End If

            End With

        End Set
    End Property

    ''' <summary>
    ''' Merge_Tickets receives a comma-separated list such as "12,15". Show_Ticket_Selected receives
    ''' one bill number, either from a row click or once per selected bill in preview mode.
    ''' </summary>
    Public Event Show_Ticket_Exit()
    Public Event Show_Ticket_Selected(ByVal Bill_No As Int64)
    Public Event Merge_Tickets(ByVal Bill_Nos As String)

    ''' <summary>
    ''' Holds the selected ticket buttons' tags, each written as "#tag$". Selecting 12 and then 15
    ''' gives "#12$#15$".
    ''' </summary>
    Dim Bill_Nos As String
    Dim MyTheme As New ZendeNo.Cls_ColorTheme
    Private Pan_Top As Bp_Panel.Bp_Panel
    Private Top_Lbl_Table As Label
    Private Top_Lbl_Amount As Label
    Private Pan_Fill As FlowLayoutPanel
    Private Pan_Hold As Bp_Panel.Bp_Panel
    Private Lbl_Ticket_No As Cls_Button
    Private Lbl_Amount As Label
    Private Lbl_Item As Label
    Private Pan_Bot As Panel
    Private Bot_Btn_Merge As New Cls_Button
    Private Bot_Btn_Close As New Cls_Button

    ''' <summary>
    ''' Each Get builds a new control and also stores it in the matching field, so later code must
    ''' read the field rather than call the property again.
    ''' </summary>
    Private ReadOnly Property _Pan_Top() As Object
        Get
            Pan_Top = New Bp_Panel.Bp_Panel
            With Pan_Top
                .Name = "Pan_Top"
                .Height = 75
                .Dock = DockStyle.Top
                .GradientMode = Drawing2D.LinearGradientMode.Horizontal
                .BackColour1 = Color.FromArgb(0, 0, 0)
                .BackColour2 = Color.FromArgb(60, 0, 0)
                .ForeColor = Color.FromArgb(255, 255, 255)
            End With
            Return Pan_Top
        End Get
    End Property
    Private ReadOnly Property _Top_Lbl_Table() As Object
        Get
            Top_Lbl_Table = New Label
            With Top_Lbl_Table
                .Name = "Top_Lbl_Table"
                ' Reads Pan_Top's width at creation, so On_CreateControl must add Pan_Top to this
                ' panel before calling this. A 600-pixel header gives 210 pixels here and 390 for
                ' the amount.
                .Width = Pan_Top.ClientSize.Width * 0.35
                .Dock = DockStyle.Left
                .BackColor = Color.Transparent
                .Font = New Font("arial", 35, FontStyle.Bold)
                .TextAlign = ContentAlignment.MiddleLeft
            End With
            Return Top_Lbl_Table
        End Get
    End Property
    Private ReadOnly Property _Top_Lbl_Amount() As Object
        Get
            Top_Lbl_Amount = New Label
            With Top_Lbl_Amount
                .Name = "Top_Lbl_Amount"
                .Width = Pan_Top.ClientSize.Width * 0.65
                .Dock = DockStyle.Right
                .BackColor = Color.Transparent
                .Font = New Font("arial", 35, FontStyle.Bold)
                .TextAlign = ContentAlignment.MiddleRight
            End With
            Return Top_Lbl_Amount
        End Get
    End Property

    ''' <summary>
    ''' Pan_Fill is added to this panel before the top and bottom panels. This means it is docked
    ''' last and fills only the space those two leave.
    ''' </summary>
    Private ReadOnly Property _Pan_Fill() As Object
        Get
            Pan_Fill = New FlowLayoutPanel
            With Pan_Fill
                .Name = "Pan_Fill"
                .Height = 200
                .AutoSize = True
                .AutoScroll = True
                .Dock = DockStyle.Fill
                .BringToFront()
                .BackColor = MyTheme.UserColourTextBackColor
            End With
            Return Pan_Fill
        End Get
    End Property

    Private ReadOnly Property _Pan_Bot() As Object
        Get
            Pan_Bot = New Panel
            With Pan_Bot
                .Name = "Pan_Bot"
                .Height = 60
                ' The width applies before docking. Dock Bottom then stretches the panel to the
                ' parent's width.
                .Width = Me.ClientSize.Width
                .Dock = DockStyle.Bottom
                .BringToFront()
            End With
            With Bot_Btn_Merge
                .Name = "Bot_Btn_Merge"
                .Top = 0
                .Left = 0
                ' Two equal buttons with a 10-pixel gap. A 400-pixel bar gives 195 pixels each,
                ' and Close starts at 205.
                .Width = (Pan_Bot.ClientSize.Width - 10) / 2
                .Height = Pan_Bot.ClientSize.Height
                .Button_Type = Enum_ButtonType.Normal
                .Item_Position = Enum_Item_Position.Middle
                .BackColour_1 = Color.FromArgb(205, 205, 205)
                .BackColour_2 = Color.FromArgb(155, 155, 155)
                .ForeColour = MyTheme.UserColourTextBackColor
                .Font = New Font("Verdana", 16, FontStyle.Regular)
                .Label_Text = "Merge Ticket"
                If Prop_Show_Ticket_Type = Show_Ticket_Type.Show_Preview Then
                    .Label_Text = "Reprint Multiple Bills"
                ElseIf Prop_Show_Ticket_Type = Show_Ticket_Type.Show_Bills Then
                    .Label_Text = "Edit Bill"
                End If
                .IsGradient = True
                ' Stays disabled until Obj_Button_Selected counts at least two selected tickets.
                .Enabled = False
                AddHandler .Button_Selected, AddressOf Obj_Button_Selected
            End With
            With Bot_Btn_Close
                .Name = "Bot_Btn_Close"
                .Top = Bot_Btn_Merge.Top
                .Left = Bot_Btn_Merge.Left + Bot_Btn_Merge.Width + 10
                .Width = Bot_Btn_Merge.Width
                .Height = Bot_Btn_Merge.Height
                .Button_Type = Enum_ButtonType.Normal
                .Item_Position = Enum_Item_Position.Middle
                .BackColour_1 = Color.Red
                .BackColour_2 = Color.DarkRed
                .ForeColour = MyTheme.UserColourTextBackColor
                .Font = Bot_Btn_Merge.Font
                .Label_Text = "Close"
                .IsGradient = True
                AddHandler .Button_Selected, AddressOf Obj_Button_Selected
            End With
            Pan_Bot.Controls.Add(Bot_Btn_Merge)
            Pan_Bot.Controls.Add(Bot_Btn_Close)
            Return Pan_Bot
        End Get
    End Property

    ''' <summary>
    ''' Builds one 60-pixel row from the detail view Dv. Row 0 supplies the bill number, reference
    ''' and amount, and every row supplies an item line. ReduceWidth narrows the row when the list
    ''' will scroll.
    ''' </summary>
    Private ReadOnly Property _Pan_Hold(ByVal Dv As DataView, ByVal ReduceWidth As Integer, ByVal Apha_Value As String) As Object
        Get
            Pan_Hold = New Bp_Panel.Bp_Panel
            With Pan_Hold
                .Name = "Pan_Hold"
                ' Every part of the row carries the bill number in Tag, so Obj_Click reports the
                ' same bill wherever the row is clicked.
                .Tag = Val(Dv(0).Item("Bill_No") & "")
                .Height = 60
                .Width = Pan_Fill.ClientSize.Width - ReduceWidth
                .GradientMode = Drawing2D.LinearGradientMode.Horizontal
                .BackColour1 = Color.FromArgb(255, 255, 255)
                .BackColour2 = Color.FromArgb(205, 205, 205)
                AddHandler .MouseDown, AddressOf Obj_MouseDown
                AddHandler .MouseUp, AddressOf Obj_Mouseup
                AddHandler .Click, AddressOf Obj_Click
            End With

            Lbl_Ticket_No = New Cls_Button
            Lbl_Amount = New Label
            Lbl_Item = New Label

            With Lbl_Ticket_No
                ' The ticket button is named with this fixed enum text so Obj_Button_Selected can
                ' recognise it. In bills mode it is named with the bill number instead, so the
                ' selection code never matches it.
                .Name = Keys.RShiftKey.ToString
                If Prop_Show_Ticket_Type = Show_Ticket_Type.Show_Bills Then
                    .Name = Val(Dv(0).Item("Bill_No") & "")
                End If
                .Tag = Val(Dv(0).Item("Bill_No") & "")
                .Top = 0
                .Left = 0
                .Width = Pan_Hold.ClientSize.Width * 0.15
                .Height = Pan_Hold.ClientSize.Height
                .Button_Type = Enum_ButtonType.Normal
                .Item_Position = Enum_Item_Position.Middle
                .BackColour_1 = Color.FromArgb(205, 205, 205)
                .BackColour_2 = Color.FromArgb(100, 100, 100)
                .ForeColour = MyTheme.UserColourTextBackColor
                .Font = New Font("Arial", 30, FontStyle.Regular)
                ' Shows the bill reference number, except in ticket mode, where the Apha_Value
                ' passed by Show_Ticket_Details is shown instead.
                .Label_Text = Val(Dv(0).Item("Bill_Ref_No") & "")
                If Prop_Show_Ticket_Type = Show_Ticket_Type.Show_Tickets Then
                    .Label_Text = Apha_Value
                End If
                ' Longer labels get a wider button. On a 600-pixel row that is 120 pixels instead
                ' of 90.
                If .Label_Text.Length > 2 Then
                    .Width = Pan_Hold.ClientSize.Width * 0.2
                End If
                .IsGradient = True
                .IsAutoShrink = False
                .Item_Height = Pan_Hold.ClientSize.Height
                AddHandler .Button_Selected, AddressOf Obj_Button_Selected
            End With

            With Lbl_Amount
                .Name = "Lbl_Amount"
                .Tag = Val(Dv(0).Item("Bill_No") & "")
                .BackColor = Color.Transparent
                ' The amount sits in the lower right. With a 60-pixel row it is 42 pixels tall
                ' with Top = 18, and on a 600-pixel row it is 150 wide at Left = 450.
                .Height = Pan_Hold.ClientSize.Height * 0.7
                .Width = Pan_Hold.ClientSize.Width * 0.25
                .Top = Pan_Hold.ClientSize.Height - .Height
                .Left = Pan_Hold.ClientSize.Width - .Width
                .TextAlign = ContentAlignment.MiddleRight
                .Text = Format(Val(Dv(0).Item("Bill_Net_Amt") & ""), Format_AmtWithPaise)
                .Font = New Font("Verdana", 16, FontStyle.Regular)
                AddHandler .MouseDown, AddressOf Obj_MouseDown
                AddHandler .MouseUp, AddressOf Obj_Mouseup
                AddHandler .Click, AddressOf Obj_Click
            End With
            With Lbl_Item
                .Name = "Lbl_Item"
                .Tag = Val(Dv(0).Item("Bill_No") & "")
                .BackColor = Color.Transparent
                .Height = Pan_Hold.ClientSize.Height
                .Top = 0
                .Left = Lbl_Ticket_No.Left + Lbl_Ticket_No.Width + 2
                ' The item text fills the gap between the ticket button and the amount label.
                .Width = Lbl_Amount.Left - .Left
                .TextAlign = ContentAlignment.MiddleLeft
                .Text = ""
                .Font = New Font("Verdana", 8, FontStyle.Regular)
                ' Each detail line becomes one text line, with the quantity added only above 1,
                ' for example "Tea (2)". The detail query returns at most four lines.
                For Iloop As Integer = 0 To Dv.Count - 1
                    If .Text <> "" Then .Text &= vbLf
                    .Text &= Dv(Iloop).Item("Item_Name") & ""
                    If Val(Dv(Iloop).Item("Bill_qty") & "") > 1 Then .Text &= " (" & Val(Dv(Iloop).Item("Bill_qty") & "") & ")"
                Next
                AddHandler .MouseDown, AddressOf Obj_MouseDown
                AddHandler .MouseUp, AddressOf Obj_Mouseup
                AddHandler .Click, AddressOf Obj_Click
            End With
            Pan_Hold.Controls.Add(Lbl_Ticket_No)
            Pan_Hold.Controls.Add(Lbl_Item)
            Pan_Hold.Controls.Add(Lbl_Amount)
            Return Pan_Hold
        End Get
    End Property
    ''' <summary>
    ''' The host calls this explicitly. It must run before Show_Ticket_Details because it creates
    ''' Pan_Fill and the header labels that the loader writes to.
    ''' </summary>
    Public Sub On_CreateControl()
        MyBase.OnCreateControl()
        MyTheme.UserColourTheme = Def_MyColour
        Me.BackColor = MyTheme.UserColourTextBackColor
        Me.Controls.Add(_Pan_Fill)
        Me.Controls.Add(_Pan_Top)
        Me.Controls.Add(_Pan_Bot)
        ' These label properties size themselves from Pan_Top, which exists only after _Pan_Top
        ' has run on the line above.
        Pan_Top.Controls.Add(_Top_Lbl_Table)
        Pan_Top.Controls.Add(_Top_Lbl_Amount)

        Bot_Btn_Merge.On_CreateControl()
        Bot_Btn_Close.On_CreateControl()
        Show_Ticket_Details()
    End Sub

    ''' <summary>
    ''' Rebuilds the whole list. It queries the heads, disposes the old rows, then runs one detail
    ''' query per head to build each row and sums the net amounts into the header. Errors are shown
    ''' through ShowErrorMsg instead of being thrown.
    ''' </summary>
    Public Sub Show_Ticket_Details()
        Dim Dv_Ticket_Head As New DataView
        Dim Dv_Ticket_Dtl As New DataView
        Dim Total As Double

        Dim Tran_Ticket_Head As String = "Tran_Ticket_Head"
        Dim Tran_Ticket_Dtl As String = "Tran_Ticket_Dtl"
        Dim Join As String = ""
        Dim Ghost As String = ""
        Dim Bill_Flag As String = ""
        Dim ReduceWidth As Integer = 6
        Try

            ' When ChkOffline returns True, nothing is queried and the current rows and totals
            ' stay as they are.
            If ChkOffline() Then
                Exit Sub
            End If

            ' Bills and preview read the sales tables. The join keeps only bills that have a
            ' Bill_Paym payment row in a session whose closing time falls in year 1900.
            If Prop_Show_Ticket_Type = Show_Ticket_Type.Show_Bills Or Prop_Show_Ticket_Type = Show_Ticket_Type.Show_Preview Then
                Tran_Ticket_Head = "Tran_Sales_Head"
                Tran_Ticket_Dtl = "Tran_Sales_Dtl"
                Join = " inner join ("
                Join &= " Select Bill_Paym_Tran_No from tran_paym_dtl with (nolock)"
                Join &= " inner join Tran_Session_Head with (nolock) on sess_code = bill_paym_sess_code and year(Sess_Closing_Time) = 1900"
                Join &= " where Bill_Paym_Tran_Type = " & Paym_Tran_Type.Bill_Paym
                Join &= " ) s on Bill_Paym_Tran_No = Bill_No"

                ' Together with the descending order, this limits bill modes to the ten highest
                ' bill numbers. The total then covers only those ten.
                Ghost = " top 10 "
                Bill_Flag = " Desc"
            End If

            Top_Lbl_Table.Font = New Font("arial", 35, FontStyle.Bold)
            ' The header font is reset to 35 on every load, then reduced to 16 for customer-based
            ' order types.
            If Prop_Order_Type = 2 Or Prop_Order_Type = 3 Then
                Top_Lbl_Table.Font = New Font("arial", 16, FontStyle.Bold)
            End If
            Sql = "select " & Ghost & " Bill_No, Bill_Net_Amt"
            Sql &= " from " & Tran_Ticket_Head & " with (nolock)"
            If Prop_Show_Ticket_Type = Show_Ticket_Type.Show_Bills Or Prop_Show_Ticket_Type = Show_Ticket_Type.Show_Preview Then
                Sql &= Join
                If Prop_Order_Type = 1 Then
                    Sql &= " where Bill_Order_Type in (select Order_Type_Code from Mast_Order_Type where Order_Parent_Type = 1)"
                ElseIf Prop_Order_Type = 2 Then
                    Sql &= " where Bill_Order_Type in (select Order_Type_Code from Mast_Order_Type where Order_Parent_Type = 2)"
                ElseIf Prop_Order_Type = 3 Then
                    Sql &= " where Bill_Order_Type in (select Order_Type_Code from Mast_Order_Type where Order_Parent_Type = 3)"
                End If
            Else
                ' Ticket mode filters by the row-0 table number in type 1, or by the row-0
                ' customer code in types 2 and 3. The code is numeric in type 2 and quoted with
                ' doubled apostrophes in type 3.
                If Prop_Order_Type = 1 Then
                    Sql &= " where Bill_Order_Type in (select Order_Type_Code from Mast_Order_Type where Order_Parent_Type = 1) and Bill_Table_No = " & Val(Prop_Table_Dv(0).Item("Table_No") & "")
                ElseIf Prop_Order_Type = 2 Then
                    Sql &= " where Bill_Order_Type  in (select Order_Type_Code from Mast_Order_Type where Order_Parent_Type = 2) and Bill_Cust_Code = " & Val(Prop_Table_Dv(0).Item("Bill_Cust_Code") & "")
                ElseIf Prop_Order_Type = 3 Then
                    Sql &= " where Bill_Order_Type  in (select Order_Type_Code from Mast_Order_Type where Order_Parent_Type = 3) and Bill_Cust_Code = '" & Replace(Trim(Prop_Table_Dv(0).Item("Bill_Cust_Code") & ""), "'", "''") & "'"
                End If
            End If
            Sql &= " and Bill_Status = 1"
            Sql &= " Order by Bill_No" & Bill_Flag
            ' The named table is removed before filling so that it holds only this query's rows.
            Con.Remove_DataTable("Show_Ticket_Details", False)
            Con.Fill_DataSet(Sql, "Show_Ticket_Details", False)
            Dv_Ticket_Head = New DataView(Con.Con_DataSet.Tables("Show_Ticket_Details"), "", "", DataViewRowState.CurrentRows)

            ' Each row takes 66 pixels: 60 of height plus the default 3-pixel margin above and
            ' below. When the rows would not fit, rows shrink by 23 instead of 6 to leave room for
            ' the scrollbar. With a 300-pixel list and 5 heads, 3 + 330 ≥ 300, so 23 is used.
            If Pan_Fill.ClientSize.Height <= 3 + (66 * Dv_Ticket_Head.Count) Then
                ReduceWidth = 23
            End If
            If Prop_Order_Type = 1 Then
                Top_Lbl_Table.Text = Prop_Table_Dv(0).Item("Table_Id") & ""
            ElseIf Prop_Order_Type = 2 Or Prop_Order_Type = 3 Then
                Top_Lbl_Table.Text = Prop_Table_Dv(0).Item("Bill_Cust_Name") & ""
            End If
            ' The rows are copied out before Clear so they can be disposed after leaving the
            ' collection, without changing Pan_Fill.Controls while it is being enumerated.
            Dim Old_Rows(Pan_Fill.Controls.Count - 1) As Control
            Pan_Fill.Controls.CopyTo(Old_Rows, 0)
            Pan_Fill.Controls.Clear()
            For Each Old_Row As Control In Old_Rows
                Dispose_Row(Old_Row)
            Next
            For Row As Integer = 0 To Dv_Ticket_Head.Count - 1
                Total += Val(Dv_Ticket_Head.Item(Row).Item("Bill_Net_Amt"))
                ' Reads up to four item lines per bill in entry order, joined to the head again
                ' for the reference and amount that _Pan_Hold takes from row 0.
                Sql = "select Top 4 Item_Name, h.Bill_No, h.Bill_Ref_No, h.Bill_Net_Amt, d.Bill_Qty"
                Sql &= " from " & Tran_Ticket_Dtl & " d with (nolock)"
                Sql &= " inner join " & Tran_Ticket_Head & " h with (nolock) on h.Bill_No = D.Bill_No"
                Sql &= " inner join (Select Item_Code, Item_Name from Mast_Item with (nolock)) item on Item_Code = Bill_Item_Code"
                Sql &= " where h.Bill_No = " & Val(Dv_Ticket_Head.Item(Row).Item("Bill_No") & "")
                Sql &= " and h.Bill_Status = 1"
                Sql &= " Order by d.Bill_Sno"
                Con.Remove_DataTable("Show_Ticket_Item_Details", False)
                Con.Fill_DataSet(Sql, "Show_Ticket_Item_Details", False)
                Dv_Ticket_Dtl = New DataView(Con.Con_DataSet.Tables("Show_Ticket_Item_Details"), "", "", DataViewRowState.CurrentRows)

                ' The row index plus one is passed to Get_Excel_column_Name, and its result is the
                ' Apha_Value shown on ticket buttons in ticket mode.
                Pan_Fill.Controls.Add(_Pan_Hold(Dv_Ticket_Dtl, ReduceWidth, Get_Excel_column_Name(Row + 1)))
                ' Lbl_Ticket_No now refers to the button that _Pan_Hold just created, so this
                ' finishes setting up that row's button.
                Lbl_Ticket_No.On_CreateControl()
            Next
            Top_Lbl_Amount.Text = Format(Val(Total), Format_AmtWithPaise)
        Catch ex As Exception
            ShowErrorMsg(ex.Message, Me.Name & " - Show_Ticket_Details")
        End Try
    End Sub

    ''' <summary>
    ''' Disposes one row taken off the list, its children with it, and the fonts its children were
    ''' given (those not taken over from the row).
    ''' </summary>
    Private Sub Dispose_Row(ByVal Row As Control)
        ' A child with no font of its own returns the row's font. Only fonts that differ from the
        ' row's are collected, and this happens before Row.Dispose disposes the children.
        Dim Row_Fonts As New List(Of Font)
        For Each Item As Control In Row.Controls
            If Item.Font IsNot Row.Font Then Row_Fonts.Add(Item.Font)
        Next
        Row.Dispose()
        For Each Item_Font As Font In Row_Fonts
            Item_Font.Dispose()
        Next
    End Sub
    ''' <summary>
    ''' Turns the selection string into a comma list. "#12$#15$" becomes "12$15$", then "12,15,",
    ''' then "12,15" after the last character is cut. The Merge button is enabled only with at least
    ''' two entries.
    ''' </summary>
    Private Sub MergeTicket()
        Dim Bill_Nos As String = Me.Bill_Nos
        Bill_Nos = Replace(Bill_Nos, "#", "")
        Bill_Nos = Replace(Bill_Nos, "$", ",")
        Bill_Nos = Mid(Bill_Nos, 1, Len(Bill_Nos) - 1)
        ' Preview raises one selection event per chosen bill. Each split string becomes the Int64
        ' argument.
        If Prop_Show_Ticket_Type = Show_Ticket_Type.Show_Preview Then
            For Tickets_Loop As Integer = 0 To Split(Bill_Nos, ",").ToArray.Count - 1
                RaiseEvent Show_Ticket_Selected(Split(Bill_Nos, ",").ToArray()(Tickets_Loop))
            Next
        ElseIf Prop_Show_Ticket_Type = Show_Ticket_Type.Show_Bills Then

        Else
            ' Ticket mode hands the whole comma list to the host in one event.
            RaiseEvent Merge_Tickets(Bill_Nos)
        End If
    End Sub

    ''' <summary>
    ''' Handles the Merge and Close buttons and every ticket button. The sender is matched by Name,
    ''' and Dv is not used.
    ''' </summary>
    Private Sub Obj_Button_Selected(ByVal sender As Object, ByVal Dv As DataView)
        If sender.name = Bot_Btn_Merge.Name Then
            MergeTicket()
        End If

        If sender.name = Bot_Btn_Close.Name Then
            RaiseEvent Show_Ticket_Exit()
        End If

        ' In bills mode, ticket buttons do not change the selection or the Merge button.
        If Prop_Show_Ticket_Type = Show_Ticket_Type.Show_Bills Then Exit Sub
        If sender.name = Keys.RShiftKey.ToString Then
            With CType(sender, Cls_Button)

                If .IsOn Then
                    ' The "#tag$" check keeps each bill in the string at most once. Turning a
                    ' button off removes its entry.
                    If InStr(Bill_Nos, "#" & .Tag & "$") = 0 Then
                        Bill_Nos &= "#" & .Tag & "$"
                    End If

                Else
                    If InStr(Bill_Nos, "#" & .Tag & "$") <> 0 Then
                        Bill_Nos = Replace(Bill_Nos, "#" & .Tag & "$", "")
                    End If
                End If
                With Bot_Btn_Merge
                    ' Splitting on "#" gives one more piece than there are entries. "#12$#15$"
                    ' splits into three pieces, so the Merge button is enabled only when two or
                    ' more tickets are selected.
                    If Bill_Nos.Split("#"c).ToArray.Count > 2 Then
                        .BackColour1 = Color.FromArgb(125, 0, 0)
                        .BackColour2 = Color.FromArgb(25, 25, 25)
                        .Enabled = True
                    Else
                        .BackColour1 = Color.FromArgb(205, 205, 205)
                        .BackColour2 = Color.FromArgb(155, 155, 155)
                        .Enabled = False
                    End If
                End With

            End With
        End If
    End Sub

    ''' <summary>
    ''' All rows share the Name "Pan_Hold", so this matches any row panel, not just the last one
    ''' built. For a label, the row panel is its parent. Both gradient colours are set to one grey
    ''' to show the row as pressed.
    ''' </summary>
    Private Sub Obj_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        If sender.name = Pan_Hold.Name Then
            CType(sender, Bp_Panel.Bp_Panel).BackColour2 = Color.FromArgb(205, 205, 205)
            CType(sender, Bp_Panel.Bp_Panel).BackColour1 = Color.FromArgb(205, 205, 205)
            CType(sender, Bp_Panel.Bp_Panel).Refresh()
        Else
            CType(sender.parent, Bp_Panel.Bp_Panel).BackColour2 = Color.FromArgb(205, 205, 205)
            CType(sender.parent, Bp_Panel.Bp_Panel).BackColour1 = Color.FromArgb(205, 205, 205)
            CType(sender.parent, Bp_Panel.Bp_Panel).Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Restores the white-to-grey gradient that _Pan_Hold gives each row.
    ''' </summary>
    Private Sub Obj_Mouseup(ByVal sender As Object, ByVal e As MouseEventArgs)
        If sender.name = Pan_Hold.Name Then
            CType(sender, Bp_Panel.Bp_Panel).BackColour1 = Color.FromArgb(255, 255, 255)
            CType(sender, Bp_Panel.Bp_Panel).BackColour2 = Color.FromArgb(205, 205, 205)
            CType(sender, Bp_Panel.Bp_Panel).Refresh()
        Else
            CType(sender.parent, Bp_Panel.Bp_Panel).BackColour1 = Color.FromArgb(255, 255, 255)
            CType(sender.parent, Bp_Panel.Bp_Panel).BackColour2 = Color.FromArgb(205, 205, 205)
            CType(sender.parent, Bp_Panel.Bp_Panel).Refresh()
        End If
    End Sub

    ''' <summary>
    ''' The Tag is the bill number stored by _Pan_Hold on the row and each label. It is converted to
    ''' Int64 when the event is raised.
    ''' </summary>
    Private Sub Obj_Click(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent Show_Ticket_Selected(sender.tag)
    End Sub
End Class
