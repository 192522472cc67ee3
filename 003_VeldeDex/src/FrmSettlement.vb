' Lists the cash sessions for a chosen date as a scrolling stack of coloured panels, then opens
' one or several of them in a detail view with tender totals, payment amounts per transaction type
' and a settlement print preview, and finally marks them settled. A hidden DataGridView,
' DgvNavigator, has one row per panel and takes the keyboard. Panels and their checkboxes are
' named "Pan_Sess_<row>" and "ChkSelect_<row>", so every highlight, toggle and click is resolved
' by row index through those names. Load reads the settings, then DesignForm builds the list, and
' Refresh_Session_Status rebuilds it after a date change, an opening balance, a reopen or a
' settlement. Show_Status_Dtl stores the chosen session codes in Session_Id, which the Settle and
' Print buttons use later. Escape leaves the detail view first and closes the form only when the
' list is showing.
Imports System.Windows.Forms
Public Class FrmSettlement

    ''' <summary>
    ''' Clears the shared status message before closing, so the [D]/[O] hint that Load put there
    ''' does not stay behind once the form is gone; the form is then closed and disposed.
    ''' </summary>
    Private Sub Exitscreen()

        Show_Message_Status("", "Red", "Segoe UI", 8, FontStyle.Regular)

        Me.Close()

        Me.Dispose()

    End Sub

    ''' <summary>
    ''' Escape steps back one level: while the detail panel is visible it returns to the session
    ''' list, otherwise it leaves the form. BtnSettlement_Click calls this handler directly with a
    ''' built Escape key, so settling always closes the detail view through the same path.
    ''' </summary>
    Private Sub FrmSettlement_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        Try
            If e.KeyCode = Keys.Escape Then
                ' The key is marked handled and suppressed once it has been acted on, so the
                ' focused control does not also process Escape.
                e.SuppressKeyPress = True
                e.Handled = True
                If PanDtl.Visible = True Then
                    Hide_Session_Dtl()
                Else
                    Exitscreen()
                End If
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmSettlement_KeyDown", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Read once through GetSqlDate when the form is created and never reassigned. It is the list's
    ''' starting date, the latest date Change_Date accepts, and the date the list goes back to after
    ''' settling or reopening, even if another date was being viewed.
    ''' </summary>
    Dim Prop_SystemDate As DateTime = GetSqlDate()

    Private Sub FrmSettlement_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' All six settings are read before DesignForm, because Fill_Session_status uses
        ' Cfg_AutoClose_Session_Days straight away and the detail and print code use the rest. Val
        ' turns each value into a number, so text that does not start with digits becomes 0, which
        ' overrides the field defaults declared at the end of the class.
        Cfg_Show_All_Cash_Ledgers = Val(Get_Config_Value(0, 41))
        Cfg_Print_Card_Details = Val(Get_Config_Value(0, 43))
        Cfg_AutoClose_Session_Days = Val(Get_Config_Value(0, 71))
        Cfg_Print_Full_Due_Pending = Val(Get_Config_Value(0, 75))
        Cfg_Print_Wallet_Details = Val(Get_Config_Value(0, 77))
        Cfg_Print_void_Details = Val(Get_Config_Value(0, 80))
        SetThemes(Me, True, False)
        DesignForm()
        ' The hint matches the D and O keys handled in DgvNavigator_KeyDown.
        Show_Message_Status("Press [D] to change settlement date, [O] to set opening balance", "Red", "Segoe UI", 8, FontStyle.Regular)
    End Sub

#Region "Checkbox and Pan Events"

    ''' <summary>
    ''' Highlights one session panel with a vertical gradient toward the selection colour, gives its
    ''' checkbox the same colour, and scrolls the list so the panel is in view.
    ''' DgvNavigator_CellEnter calls it directly with the panel looked up by name, so it is driven
    ''' by grid movement as well as by real focus events.
    ''' </summary>
    Private Sub Pan_Sess_0_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        ' A name lookup that finds no panel passes Nothing, and DirectCast of Nothing is Nothing,
        ' so the method returns before touching any properties.
        If DirectCast(sender, Bp_Panel.Bp_Panel) Is Nothing Then Exit Sub
        Dim Pan As Bp_Panel.Bp_Panel = DirectCast(sender, Bp_Panel.Bp_Panel)
        With Pan
            .BackColor = UserColourBackColor
            .BackColour1 = UserColourBackColor
            .BackColour2 = UserColourGridBackSelectColor
            .GradientMode = Drawing2D.LinearGradientMode.Vertical
            .Refresh()
            ' The checkbox is found by swapping the panel's prefix for "ChkSelect_", so Pan_Sess_3
            ' pairs with ChkSelect_3. Renaming either control breaks this pairing.
            With DirectCast(.Controls("ChkSelect_" & Replace(.Name, "Pan_Sess_", "")), Control)
                .BackColor = UserColourGridBackSelectColor
            End With
            ' Panel1 scrolls automatically, so when the arrow keys move the hidden grid past the
            ' visible panels, this call brings the newly highlighted panel into view.
            Panel1.ScrollControlIntoView(DirectCast(sender, Bp_Panel.Bp_Panel))
        End With
    End Sub

    ''' <summary>
    ''' Reverses the highlight: a horizontal gradient from the text colour to the back colour, and a
    ''' transparent checkbox. Fill_Session_status calls it on every new panel, so each panel starts
    ''' with the unselected look.
    ''' </summary>
    Private Sub Pan_Sess_0_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        If DirectCast(sender, Bp_Panel.Bp_Panel) Is Nothing Then Exit Sub
        Dim Pan As Bp_Panel.Bp_Panel = DirectCast(sender, Bp_Panel.Bp_Panel)
        With Pan
            .BackColor = UserColourTextBackColor
            .BackColour1 = UserColourTextBackColor
            .BackColour2 = UserColourBackColor
            .GradientMode = Drawing2D.LinearGradientMode.Horizontal
            .Refresh()
            With DirectCast(.Controls("ChkSelect_" & Replace(.Name, "Pan_Sess_", "")), Control)
                .BackColor = Color.Transparent
            End With
        End With
    End Sub

    ''' <summary>
    ''' Moves the navigator's current cell to the row whose index is the number at the end of the
    ''' panel's name. Changing the current cell raises CellLeave on the old row and CellEnter on the
    ''' new one, so the highlight follows the click without setting any colours here.
    ''' </summary>
    Private Sub Pan_Sess_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        With DgvNavigator
            .CurrentCell = .Item(0, CInt(Replace(sender.Name, "Pan_Sess_", "")))
        End With
    End Sub

    ''' <summary>
    ''' Prints the codes last stored in Session_Id by Show_Status_Dtl, with Preview set to False.
    ''' Opening the detail view prints the same report with Preview set to True.
    ''' </summary>
    Private Sub BtnPrint_Click(sender As Object, e As EventArgs) Handles BtnPrint.Click
        Print_Session_Settlement(Session_Id, False)
    End Sub

    ''' <summary>
    ''' After a successful update, the Escape path sees PanDtl visible and calls Hide_Session_Dtl.
    ''' The list is then rebuilt for Prop_SystemDate, so the sessions just settled show "Settled" if
    ''' they fall on that date. If updatedata fails, the detail view stays open.
    ''' </summary>
    Private Sub BtnSettlement_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSettlement.Click
        If updatedata() = True Then
            FrmSettlement_KeyDown(Nothing, New KeyEventArgs(Keys.Escape))
            Refresh_Session_Status(Prop_SystemDate)
        End If
    End Sub

    ''' <summary>
    ''' Uses the grid's current row rather than e.RowIndex, so the panel highlighted is always the
    ''' one named after the row the grid now sits on.
    ''' </summary>
    Private Sub DgvNavigator_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DgvNavigator.CellEnter
        Dim Grid_Temp As DataGridView = DirectCast(sender, DataGridView)
        If Grid_Temp.CurrentCell Is Nothing Then Exit Sub
        Pan_Sess_0_GotFocus(Panel1.Controls("Pan_Sess_" & Grid_Temp.CurrentRow.Index), Nothing)
    End Sub

    ''' <summary>
    ''' CellLeave is raised while CurrentRow still points at the row being left, so the panel that
    ''' loses the highlight is the old one.
    ''' </summary>
    Private Sub DgvNavigator_CellLeave(sender As Object, e As DataGridViewCellEventArgs) Handles DgvNavigator.CellLeave
        Dim Grid_Temp As DataGridView = DirectCast(sender, DataGridView)
        If Grid_Temp.CurrentCell Is Nothing Then Exit Sub
        Pan_Sess_0_LostFocus(Panel1.Controls("Pan_Sess_" & Grid_Temp.CurrentRow.Index), Nothing)
    End Sub

    ''' <summary>
    ''' Enter opens the detail view, D asks for another date, O starts opening-balance entry, and
    ''' Space toggles the current row's checkbox. Any other key is left to the grid's default
    ''' handling, such as arrow movement.
    ''' </summary>
    Private Sub DgvNavigator_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles DgvNavigator.KeyDown
        Dim Grid_Temp As DataGridView = DirectCast(sender, DataGridView)
        Dim R As Integer
        If e.KeyCode = Keys.Enter Then
            R = Grid_Temp.CurrentRow.Index
            e.SuppressKeyPress = True
            e.Handled = True
            ' The current row's panel is passed along, but Show_Status_Dtl uses it only when no
            ' checkbox is ticked.
            Show_Status_Dtl(Panel1.Controls("Pan_Sess_" & R))
        ElseIf e.KeyCode = Keys.D Then
            Change_Date(Nothing, Nothing)
        ElseIf e.KeyCode = Keys.O Then
            Set_Opening_Balance()
        ElseIf e.KeyCode = Keys.Space Then
            R = Grid_Temp.CurrentRow.Index
            ' The panel and its checkbox share the row index, so row 2 toggles ChkSelect_2 inside
            ' Pan_Sess_2. Because the checkboxes have TabStop off, this key is how a multi-session
            ' selection is built from the keyboard.
            With Panel1.Controls("Pan_Sess_" & R)
                With DirectCast(.Controls("ChkSelect_" & R), CheckBox)
                    .Checked = Not .Checked
                End With
            End With
        End If
        Grid_Temp = Nothing
    End Sub

    ''' <summary>
    ''' Runs when a checkbox takes focus, for example on a mouse click. It colours the box, hands
    ''' focus straight back to the navigator grid so the keys keep working, and moves the grid row
    ''' to the checkbox's own panel.
    ''' </summary>
    Private Sub CheckBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        sender.backcolor = UserColourGridBackSelectColor
        With DgvNavigator
            .Focus()
        End With
        ' The checkbox's number is mapped back to its panel's name, so ChkSelect_4 moves the grid
        ' to row 4.
        Pan_Sess_Click(Panel1.Controls("Pan_Sess_" & Replace(sender.name, "ChkSelect_", "")), Nothing)
    End Sub

    ''' <summary>
    ''' On Enter, shows the checkbox's control name in a message box.
    ''' </summary>
    Private Sub CheckBox_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            MsgBox(sender.name)
        End If
    End Sub

    ''' <summary>
    ''' Makes the checkbox transparent again and re-selects its panel's row in the grid, keeping the
    ''' grid row in line with the checkbox last used.
    ''' </summary>
    Private Sub CheckBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        sender.backcolor = Color.Transparent
        Pan_Sess_Click(Panel1.Controls("Pan_Sess_" & Replace(sender.name, "ChkSelect_", "")), Nothing)
    End Sub

#End Region

#Region "Data Fill"

    ''' <summary>
    ''' Panel1 takes the whole client area below the header label, with horizontal scrolling turned
    ''' off so the stacked panels scroll only vertically. The list is then filled for
    ''' Prop_SystemDate.
    ''' </summary>
    Private Sub DesignForm()

        Try

            With Panel1
                .Left = 0
                .Top = Lblformhead.Top + Lblformhead.Height + 5
                .Width = Me.ClientSize.Width * 1
                .Height = Me.ClientSize.Height - .Top
                .AutoScroll = True
                .HorizontalScroll.Enabled = False
                .HorizontalScroll.Visible = False
            End With

            Fill_Session_status(Prop_SystemDate)

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "DesignForm", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Panel1 is hidden while its children are replaced and shown again afterwards, so the stack is
    ''' not repainted one control at a time.
    ''' </summary>
    Private Sub Refresh_Session_Status(Sess_Date As DateTime)
        Try
            Panel1.Visible = False
            ' A VB For loop evaluates its upper bound once. RemoveAt(0) is therefore repeated once
            ' per original child, and because the remaining controls shift down each time, three
            ' panels take three removals of index 0 and leave none.
            For R As Integer = 0 To Panel1.Controls.Count - 1
                Panel1.Controls.RemoveAt(0)
            Next
            Fill_Session_status(Sess_Date)
            Panel1.Visible = True
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Refresh_Session_Status", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Settles the sessions that have fallen due, reads the sessions to show, sizes the navigator
    ''' grid to match, and builds one 70-pixel panel per session, stacked with a 1-pixel gap. The
    ''' temporary table is removed in Finally, so every call reads fresh rows.
    ''' </summary>
    Private Sub Fill_Session_status(Sess_Date As DateTime)
        Dim SEGS_Dv As New DataView
        Try

            Set_FormHead_Label(Lblformhead, Me.Width, "Session Settlement")

            With Lblformhead
                .Height = 24
                .ColorFillBlend.iColor(0) = UserColourTextBackColor
                .ColorFillBlend.iColor(1) = UserColourTextBackColor
                .ColorFillBlend.iColor(2) = UserColourTextBackColor
                .ColorFillBlend.iColor(3) = UserColourTextBackColor
                .ForeColor = Color.Black
                .BorderShow = False
            End With

            ' This update runs before the select below. Sessions it settles that are dated on the
            ' viewed day then appear as "Settled", while those from earlier days leave the list.
            Sql = "Update Tran_Session_Head set Sess_Status = 2"
            Sql = Sql & " where Sess_Status < 2"
            ' Sessions ended but not yet settled (status below 2) whose date is on or before the
            ' viewed date minus Cfg_AutoClose_Session_Days are marked settled before the list is read.
            ' With 3 days and a viewed date of 10/05, the cutoff is 07/05; with 0 days (the setting
            ' empty, its default) it is the viewed date itself. A session still open (its closing time
            ' in 1900, as Check_Session_Exist has it) stays open, so the block on settling it holds.
            Sql = Sql & " and Sess_date <= '" & Sess_Date.AddDays(Cfg_AutoClose_Session_Days * -1) & "'"
            Sql = Sql & " and year(Sess_Closing_Time) <> 1900"
            Con.Execute(Sql)

            ' The rows are every session not yet settled, whatever its date, plus every session on
            ' the viewed date, whatever its status. Viewing one day can therefore also show a
            ' session still open from an earlier day.
            Sql = "Select * from Tran_Session_Head"
            Sql = Sql & " where Sess_Status < 2"
            Sql = Sql & " or Sess_date = '" & Sess_Date & "'"
            Con.Remove_DataTable("Settlement_Session_Status", False)
            Con.Fill_DataSet(Sql, "Settlement_Session_Status", False)

            ' Sorting by Sess_Code in descending order puts the highest code in row 0, and so in
            ' Pan_Sess_0 at the top of the stack.
            SEGS_Dv = New DataView(Con_DataSet.Tables("Settlement_Session_Status"), "", "Sess_Code Desc", DataViewRowState.CurrentRows)

            With DgvNavigator
                .Top = Lblformhead.Top + Lblformhead.Height + 5
                .Left = 5
                .ReadOnly = True
                .StandardTab = True
                ' The hidden navigator grid gets one row per session and carries keyboard
                ' movement. The coloured panels only mirror its current row. Its columns come
                ' first: Mono gives rows made before a column no cell in it.
                .ColumnCount = 5
                ' With no sessions, the row count is left as it is and the loop below builds no
                ' panels.
                If SEGS_Dv.Count > 0 Then .RowCount = SEGS_Dv.Count
                .CurrentCell = .Item(1, 0)
                .TabIndex = 0
                ' Sending the grid to the back places it beneath Panel1, which covers the same
                ' area from the header down. The grid is hidden from view but still holds focus
                ' through TabIndex 0.
                .SendToBack()
            End With

            ' R is the link between view row R, navigator grid row R, and the control names
            ' Pan_Sess_R, ChkSelect_R and LblSessCode_R.
            For R As Integer = 0 To SEGS_Dv.Count - 1
                Dim Pan As New Bp_Panel.Bp_Panel

                Dim Lbl_SESS_CODE As New Label
                Dim Lbl_Head_1 As New Label
                Dim Lbl_Value_1 As New Label
                Dim Lbl_Head_2 As New Label
                Dim Lbl_Value_2 As New Label
                Dim Lbl_Head_3 As New Label
                Dim Lbl_Value_3 As New Label
                Dim Lbl_Head_4 As New Label
                Dim Lbl_Value_4 As New Label
                Dim Lbl_Time_Head_1 As New Label
                Dim Lbl_Time_Value_1 As New Label
                Dim Lbl_Time_Head_2 As New Label
                Dim Lbl_Time_Value_2 As New Label
                Dim Lbl_Time_Head_3 As New Label
                Dim Lbl_Time_Value_3 As New Label
                Dim Lbl_Misc_Head_1 As New Label
                Dim Lbl_Misc_Value_1 As New Label
                Dim Lbl_Misc_Head_2 As New Label
                Dim Lbl_Misc_Value_2 As New Label
                Dim CheckBox As New CheckBox

                With Pan
                    .BorderStyle = System.Windows.Forms.BorderStyle.None

                    .Top = 0
                    ' Each panel starts 1 pixel below the one before it. With 70-pixel panels,
                    ' panel R lands at R × 71, so Pan_Sess_3 has Top 213.
                    If R > 0 Then
                        .Top = Panel1.Controls("Pan_Sess_" & R - 1).Top + Panel1.Controls("Pan_Sess_" & R - 1).Height + 1
                    End If
                    .Left = 0
                    .Height = 70
                    .Width = Panel1.Width - .Left
                    .Name = "Pan_Sess_" & R
                    .GradientMode = Drawing2D.LinearGradientMode.Horizontal
                End With

                ' This hidden label is the only place a panel keeps its session code.
                ' Show_Status_Dtl and Change_Status read the code back from it by name, and Val
                ' keeps only the leading number of the stored value.
                With Lbl_SESS_CODE
                    .Text = Val(SEGS_Dv(R)("Sess_Code").ToString)
                    .Name = "LblSessCode_" & R
                    .Visible = False
                    Pan.Controls.Add(Lbl_SESS_CODE)
                End With

                ' The checkbox is centred vertically: with a 70-pixel client height and a 16-pixel
                ' box, its top is (70 − 16) / 2 = 27.
                With CheckBox
                    .AutoSize = False
                    .Width = 16
                    .Height = 16
                    .Left = 10
                    .Top = (Pan.ClientSize.Height - .Height) / 2
                    .Name = "ChkSelect_" & R
                    .CheckAlign = ContentAlignment.MiddleCenter
                    .BackColor = Color.Transparent
                    ' With TabStop off, Tab never lands on a checkbox, so focus stays with the
                    ' navigator grid, and Space toggles the box from there.
                    .TabStop = False
                    Pan.Controls.Add(CheckBox)
                    AddHandler .GotFocus, AddressOf CheckBox_GotFocus
                    AddHandler .LostFocus, AddressOf CheckBox_LostFocus
                    AddHandler .KeyDown, AddressOf CheckBox_KeyDown
                End With

                With Lbl_Head_1
                    .AutoSize = True
                    .BackColor = Color.Transparent
                    .Font = New Font("Verdana", 8, FontStyle.Regular)
                    .Top = 5
                    ' The first caption starts 10 pixels to the right of the checkbox, at 10 + 16
                    ' + 10 = 36.
                    .Left = CheckBox.Left + CheckBox.Width + 10
                    .Width = 70
                    .Height = 16
                    .TextAlign = ContentAlignment.MiddleLeft
                    .Text = "Date "
                    Pan.Controls.Add(Lbl_Head_1)
                End With

                With Lbl_Value_1
                    .AutoSize = False
                    .BackColor = Color.Transparent
                    .Font = New Font("Verdana", 8, FontStyle.Bold)
                    .Top = Lbl_Head_1.Top
                    .Left = Lbl_Head_1.Left + Lbl_Head_1.Width
                    .Width = 100
                    .Height = Lbl_Head_1.Height
                    .TextAlign = ContentAlignment.MiddleLeft
                    ' Clicking the date value opens the same date prompt as the D key.
                    .Text = Format(SEGS_Dv(R)("Sess_Date"), "dd/MM/yyyy")
                    Pan.Controls.Add(Lbl_Value_1)
                    AddHandler .Click, AddressOf Change_Date
                End With

                With Lbl_Head_2
                    .AutoSize = True
                    .BackColor = Color.Transparent
                    .Font = New Font("Verdana", 8, FontStyle.Regular)
                    .Top = Lbl_Head_1.Top
                    ' The Counter, User and Status groups start at one, two and three quarters of
                    ' the panel width. With an 800-pixel client width, they sit at 200, 400 and
                    ' 600.
                    .Left = Pan.ClientSize.Width / 4
                    .Width = Lbl_Head_1.Width
                    .Height = Lbl_Head_1.Height
                    .TextAlign = ContentAlignment.MiddleLeft
                    .Text = "Counter "
                    Pan.Controls.Add(Lbl_Head_2)
                End With

                With Lbl_Value_2
                    .AutoSize = False
                    .BackColor = Color.Transparent
                    .Font = New Font("Verdana", 8, FontStyle.Bold)
                    .Top = Lbl_Head_2.Top
                    .Left = Lbl_Head_2.Left + Lbl_Head_2.Width
                    .Width = 100
                    .Height = Lbl_Head_1.Height
                    .TextAlign = ContentAlignment.MiddleLeft
                    .Text = SEGS_Dv(R)("Sess_Ctr_Code")
                    Pan.Controls.Add(Lbl_Value_2)
                End With

                With Lbl_Head_3
                    .AutoSize = True
                    .BackColor = Color.Transparent
                    .Font = New Font("Verdana", 8, FontStyle.Regular)
                    .Top = Lbl_Head_2.Top
                    .Left = Pan.ClientSize.Width / 4 * 2
                    .Width = Lbl_Head_2.Width
                    .Height = Lbl_Head_2.Height
                    .TextAlign = ContentAlignment.MiddleLeft
                    .Text = "User "
                    Pan.Controls.Add(Lbl_Head_3)
                End With

                With Lbl_Value_3
                    .AutoSize = False
                    .BackColor = Color.Transparent
                    .Font = New Font("Verdana", 8, FontStyle.Bold)
                    .Top = Lbl_Head_3.Top
                    .Left = Lbl_Head_3.Left + Lbl_Head_3.Width
                    .Width = 100
                    .Height = Lbl_Head_2.Height
                    .TextAlign = ContentAlignment.MiddleLeft
                    .Text = SEGS_Dv(R)("Sess_User_Id")
                    Pan.Controls.Add(Lbl_Value_3)
                End With

                With Lbl_Head_4
                    .AutoSize = True
                    .BackColor = Color.Transparent
                    .Font = New Font("Verdana", 8, FontStyle.Regular)
                    .Top = Lbl_Head_3.Top
                    .Left = Pan.ClientSize.Width / 4 * 3
                    .Width = Lbl_Head_3.Width
                    .Height = Lbl_Head_3.Height
                    .TextAlign = ContentAlignment.MiddleLeft
                    .Text = "Status "
                    Pan.Controls.Add(Lbl_Head_4)
                End With

                With Lbl_Value_4
                    .AutoSize = False
                    .BackColor = Color.Transparent
                    .Font = New Font("Verdana", 8, FontStyle.Bold)
                    .Top = Lbl_Head_4.Top
                    .Left = Lbl_Head_4.Left + Lbl_Head_4.Width
                    .Width = 100
                    .Height = Lbl_Head_4.Height
                    .TextAlign = ContentAlignment.MiddleLeft
                    ' Status 0, 1 and 2 show as Open, Handovered and Settled. Any other value
                    ' leaves the label empty.
                    If Val(SEGS_Dv(R)("Sess_Status")) = 0 Then
                        .Text = "Open"
                    ElseIf Val(SEGS_Dv(R)("Sess_Status")) = 1 Then
                        .Text = "Handovered"
                    ElseIf Val(SEGS_Dv(R)("Sess_Status")) = 2 Then
                        .Text = "Settled"
                    End If
                    Pan.Controls.Add(Lbl_Value_4)
                    ' Clicking the status value goes to Change_Status, which acts only when the
                    ' label reads "Handovered".
                    AddHandler .Click, AddressOf Change_Status
                End With

                ' The time captions form a second row under the date caption, in a smaller font.
                With Lbl_Time_Head_1
                    .AutoSize = True
                    .BackColor = Color.Transparent
                    .Font = New Font("Verdana", 7, FontStyle.Regular)
                    .Top = Lbl_Head_1.Top + Lbl_Head_1.Height + 10
                    .Left = Lbl_Head_1.Left
                    .Width = Lbl_Head_1.Width
                    .Height = Lbl_Head_1.Height
                    .TextAlign = ContentAlignment.MiddleLeft
                    .Text = "Start "
                    Pan.Controls.Add(Lbl_Time_Head_1)
                End With

                With Lbl_Time_Value_1
                    .AutoSize = False
                    .BackColor = Color.Transparent
                    .Font = New Font("Verdana", 7, FontStyle.Bold)
                    .Top = Lbl_Time_Head_1.Top
                    .Left = Lbl_Time_Head_1.Left + Lbl_Time_Head_1.Width
                    .Width = 40
                    .Height = Lbl_Time_Head_1.Height
                    .TextAlign = ContentAlignment.MiddleLeft
                    .Text = Format(SEGS_Dv(R)("Sess_Start_Time"), "HH:mm")
                    Pan.Controls.Add(Lbl_Time_Value_1)
                End With

                With Lbl_Time_Head_2
                    .AutoSize = True
                    .BackColor = Color.Transparent
                    .Font = New Font("Verdana", 7, FontStyle.Regular)
                    .Top = Lbl_Time_Value_1.Top
                    .Left = Lbl_Time_Value_1.Left + Lbl_Time_Value_1.Width + 10
                    .Width = Lbl_Time_Head_1.Width
                    .Height = Lbl_Time_Head_1.Height
                    .TextAlign = ContentAlignment.MiddleLeft
                    .Text = ""
                    ' A handover time in the year 1900 is treated as "no time recorded", so both
                    ' the caption and the value stay empty. Change_Status writes 01/01/1900 there
                    ' when reopening, so a reopened session shows no handover time.
                    If Not Year(SEGS_Dv(R)("Sess_Handover_Time")) = 1900 Then
                        .Text = "Handover "
                    End If
                    Pan.Controls.Add(Lbl_Time_Head_2)
                End With

                With Lbl_Time_Value_2
                    .AutoSize = False
                    .BackColor = Color.Transparent
                    .Font = New Font("Verdana", 7, FontStyle.Bold)
                    .Top = Lbl_Time_Head_2.Top
                    .Left = Lbl_Time_Head_2.Left + Lbl_Time_Head_2.Width
                    .Width = Lbl_Time_Value_1.Width
                    .Height = Lbl_Time_Head_2.Height
                    .TextAlign = ContentAlignment.MiddleLeft
                    .Text = ""
                    If Not Year(SEGS_Dv(R)("Sess_Handover_Time")) = 1900 Then
                        .Text = Format(SEGS_Dv(R)("Sess_Handover_Time"), "HH:mm")
                    End If
                    Pan.Controls.Add(Lbl_Time_Value_2)
                End With

                With Lbl_Time_Head_3
                    .AutoSize = True
                    .BackColor = Color.Transparent
                    .Font = New Font("Verdana", 7, FontStyle.Regular)
                    .Top = Lbl_Time_Value_2.Top
                    .Left = Lbl_Time_Value_2.Left + Lbl_Time_Value_2.Width + 10
                    .Width = Lbl_Time_Head_2.Width
                    .Height = Lbl_Time_Head_2.Height
                    .TextAlign = ContentAlignment.MiddleLeft
                    .Text = ""
                    ' The settlement caption and time appear only when the closing time is not in
                    ' 1900, which is the same test the auto-settle update uses.
                    If Not Year(SEGS_Dv(R)("Sess_Closing_Time")) = 1900 Then
                        .Text = "Settlement "
                    End If
                    Pan.Controls.Add(Lbl_Time_Head_3)
                End With

                With Lbl_Time_Value_3
                    .AutoSize = False
                    .BackColor = Color.Transparent
                    .Font = New Font("Verdana", 7, FontStyle.Bold)
                    .Top = Lbl_Time_Head_3.Top
                    .Left = Lbl_Time_Head_3.Left + Lbl_Time_Head_3.Width
                    .Width = Lbl_Time_Value_2.Width
                    .Height = Lbl_Time_Head_3.Height
                    .TextAlign = ContentAlignment.MiddleLeft
                    .Text = ""
                    If Not Year(SEGS_Dv(R)("Sess_Closing_Time")) = 1900 Then
                        .Text = Format(SEGS_Dv(R)("Sess_Closing_Time"), "HH:mm")
                    End If
                    Pan.Controls.Add(Lbl_Time_Value_3)
                End With

                With Lbl_Misc_Head_1
                    .AutoSize = True
                    .BackColor = Color.Transparent
                    .Font = New Font("Verdana", 7, FontStyle.Regular)
                    .Top = Lbl_Head_4.Top + Lbl_Head_4.Height + 10
                    .Left = Lbl_Head_4.Left
                    .Width = Lbl_Head_4.Width
                    .Height = Lbl_Head_4.Height
                    .TextAlign = ContentAlignment.MiddleLeft
                    .Text = ""
                    ' The difference amount is shown only when it is not zero and is formatted
                    ' with Format_AmtWithPaise. A session with no difference leaves this corner of
                    ' the panel empty.
                    If Not Val(SEGS_Dv(R)("Sess_Dif_Amount")) = 0 Then
                        .Text = "Dif Amt "
                    End If
                    Pan.Controls.Add(Lbl_Misc_Head_1)
                End With

                With Lbl_Misc_Value_1
                    .AutoSize = False
                    .BackColor = Color.Transparent
                    .Font = New Font("Verdana", 7, FontStyle.Bold)
                    .Top = Lbl_Misc_Head_1.Top
                    .Left = Lbl_Misc_Head_1.Left + Lbl_Misc_Head_1.Width
                    .Width = 70
                    .Height = Lbl_Misc_Head_1.Height
                    .TextAlign = ContentAlignment.MiddleLeft
                    .Text = ""
                    If Not Val(SEGS_Dv(R)("Sess_Dif_Amount")) = 0 Then
                        .Text = Format(Val(SEGS_Dv(R)("Sess_Dif_Amount")), Format_AmtWithPaise)
                    End If
                    Pan.Controls.Add(Lbl_Misc_Value_1)
                End With

                With Lbl_Misc_Head_2
                    .AutoSize = True
                    .BackColor = Color.Transparent
                    .Font = New Font("Verdana", 7, FontStyle.Regular)
                    .Top = Lbl_Misc_Value_1.Top
                    .Left = Lbl_Misc_Value_1.Left + Lbl_Misc_Value_1.Width + 10
                    .Width = Lbl_Misc_Head_1.Width
                    .Height = Lbl_Misc_Head_1.Height
                    .TextAlign = ContentAlignment.MiddleLeft
                    .Text = ""
                    If Not Val(SEGS_Dv(R)("Sess_Dif_Tender")) = 0 Then
                        .Text = "Dif Tender "
                    End If
                    Pan.Controls.Add(Lbl_Misc_Head_2)
                End With

                With Lbl_Misc_Value_2
                    .AutoSize = False
                    .BackColor = Color.Transparent
                    .Font = New Font("Verdana", 7, FontStyle.Bold)
                    .Top = Lbl_Misc_Head_2.Top
                    .Left = Lbl_Misc_Head_2.Left + Lbl_Misc_Head_2.Width
                    .Width = Lbl_Misc_Value_1.Width
                    .Height = Lbl_Misc_Head_2.Height
                    .TextAlign = ContentAlignment.MiddleLeft
                    .Text = ""
                    If Not Val(SEGS_Dv(R)("Sess_Dif_Tender")) = 0 Then
                        ' The tender difference is shown as the plain number Val gives, without
                        ' the amount format used for the difference amount.
                        .Text = Val(SEGS_Dv(R)("Sess_Dif_Tender"))
                    End If
                    Pan.Controls.Add(Lbl_Misc_Value_2)
                End With


                ' These handlers are attached after the panel's children are added. Click moves
                ' the grid row, and the grid's cell events then call GotFocus and LostFocus for
                ' the panels.
                AddHandler Pan.LostFocus, AddressOf Pan_Sess_0_LostFocus
                AddHandler Pan.GotFocus, AddressOf Pan_Sess_0_GotFocus
                AddHandler Pan.Click, AddressOf Pan_Sess_Click

                Panel1.Controls.Add(Pan)

                ' The new panel is fetched back by its name and given the unselected colours, so
                ' every panel starts without a highlight.
                Pan_Sess_0_LostFocus(Panel1.Controls("Pan_Sess_" & R), Nothing)
            Next

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Session_status", ex, "", MsgBoxStyle.Critical)
        Finally
            Con.Remove_DataTable("Settlement_Session_Status", False)
            SEGS_Dv.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Works out which sessions to show, stores them in Session_Id, swaps the list for the detail
    ''' panel, lays out the header labels and both grids, then fills them and prints a preview. All
    ''' header label texts are cleared here, so a value Fill_TenderDtl_Status does not find stays
    ''' blank instead of keeping the previous session's text.
    ''' </summary>
    Private Sub Show_Status_Dtl(Sender As Object)
        Dim S_Code As String = String.Empty
        Try

            ' The loop walks the panels by name in stack order, so ticked codes come out in
            ' descending Sess_Code order. Ticking rows 0 and 2 with codes 15 and 12 gives "15,12".
            ' It counts on Panel1 holding only the session panels.
            For R As Integer = 0 To Panel1.Controls.Count - 1
                With Panel1.Controls("Pan_Sess_" & R)
                    With DirectCast(.Controls("ChkSelect_" & R), CheckBox)
                        If .Checked = True Then
                            If Not S_Code = String.Empty Then S_Code = S_Code & ","
                            With Panel1.Controls("Pan_Sess_" & R).Controls("LblSessCode_" & R)
                                S_Code = S_Code & .Text
                            End With
                        End If
                    End With
                End With
            Next
            ' With nothing ticked, the Sender panel's code alone is used, giving a single code
            ' such as "14".
            If S_Code = String.Empty Then
                With DirectCast(Sender, Bp_Panel.Bp_Panel)
                    With .Controls("LblSessCode_" & Replace(Sender.name, "Pan_Sess_", ""))
                        S_Code = S_Code & .Text
                    End With
                End With
            End If

            ' Session_Id keeps this list until the next detail view replaces it. BtnSettlement
            ' (through updatedata) and BtnPrint both act on it.
            Session_Id = S_Code

            With DgvNavigator
                ' Tab must not reach the hidden navigator grid while the detail view is open.
                ' Hide_Session_Dtl turns TabStop back on.
                .TabStop = False
            End With

            With Panel1
                .Visible = False
            End With

            ' The detail panel takes exactly the area the list occupied.
            With PanDtl
                .Top = Panel1.Top
                .Left = Panel1.Left
                .Width = Panel1.Width
                .Height = Panel1.Height
                .Visible = True
            End With

            ' The 75-pixel header band holds counter and user on the left, the times along the
            ' bottom, and status and cash figures on the right.
            With PanStatus_Head
                .Top = 0
                .Left = 0
                .Width = PanDtl.ClientSize.Width
                .Height = 75

                .GradientMode = Drawing2D.LinearGradientMode.Horizontal
                .BackColor = UserColourBackColor
                .BackColour1 = UserColourBackColor
                .BackColour2 = UserColourGridBackSelectColor
            End With

            ' Each caption label is right-aligned and sits directly left of a bold value label.
            ' The value's Left is always the caption's Left plus the caption's Width.
            With LblCtrLbl
                .AutoSize = False
                .BackColor = Color.Transparent
                .Top = 5
                .Left = 5
                .Width = 55
                .Font = New Font("Verdana", 8, FontStyle.Regular)
                .TextAlign = ContentAlignment.MiddleRight
                .Text = "Counter"
            End With

            With LblCtr
                .AutoSize = False
                .BackColor = Color.Transparent
                .Top = LblCtrLbl.Top
                .Left = LblCtrLbl.Left + LblCtrLbl.Width
                .Width = 150
                .Font = New Font("Verdana", 8, FontStyle.Bold)
                .TextAlign = ContentAlignment.MiddleLeft
                .Text = ""
            End With

            With LblUserLbl
                .AutoSize = False
                .BackColor = Color.Transparent
                .Top = LblCtrLbl.Top + LblCtrLbl.Height + 2
                .Left = LblCtrLbl.Left
                .Width = LblCtrLbl.Width
                .Font = New Font("Verdana", 8, FontStyle.Regular)
                .TextAlign = ContentAlignment.MiddleRight
                .Text = "User"
            End With

            With LblUser
                .AutoSize = False
                .BackColor = Color.Transparent
                .Top = LblUserLbl.Top
                .Left = LblUserLbl.Left + LblUserLbl.Width
                .Width = LblCtr.Width
                .Font = New Font("Verdana", 8, FontStyle.Bold)
                .TextAlign = ContentAlignment.MiddleLeft
                .Text = ""
            End With

            With LblStartLbl
                .AutoSize = False
                .BackColor = Color.Transparent
                ' The time row is placed 10 pixels above the bottom of the 75-pixel header, using
                ' the label's current height.
                .Top = PanStatus_Head.ClientSize.Height - .Height - 10
                .Left = LblUserLbl.Left
                .Width = LblUserLbl.Width
                .Font = New Font("Verdana", 8, FontStyle.Regular)
                .TextAlign = ContentAlignment.MiddleRight
                .Text = ""
            End With

            With LblStart
                .AutoSize = False
                .BackColor = Color.Transparent
                .Top = LblStartLbl.Top
                ' LblUserLbl's width equals LblStartLbl's width set just above, so the start value
                ' sits immediately right of its caption.
                .Left = LblStartLbl.Left + LblUserLbl.Width
                .Width = LblUser.Width
                .Font = New Font("Verdana", 8, FontStyle.Bold)
                .TextAlign = ContentAlignment.MiddleLeft
                .Text = ""
            End With

            With LblHandLbl
                .AutoSize = False
                .BackColor = Color.Transparent
                .Top = LblStart.Top
                .Left = LblStart.Left + LblStart.Width + 5
                .Width = 70
                .Font = New Font("Verdana", 8, FontStyle.Regular)
                .TextAlign = ContentAlignment.MiddleRight
                .Text = ""
            End With

            With LblHand
                .AutoSize = False
                .BackColor = Color.Transparent
                .Top = LblHandLbl.Top
                .Left = LblHandLbl.Left + LblHandLbl.Width
                .Width = LblStart.Width
                .Font = New Font("Verdana", 8, FontStyle.Bold)
                .TextAlign = ContentAlignment.MiddleLeft
                .Text = ""
            End With

            With LblSettleLbl
                .AutoSize = False
                .BackColor = Color.Transparent
                .Top = LblHand.Top
                .Left = LblHand.Left + LblHand.Width + 5
                .Width = LblHandLbl.Width
                .Font = New Font("Verdana", 8, FontStyle.Regular)
                .TextAlign = ContentAlignment.MiddleRight
                .Text = ""
            End With

            With LblSettle
                .AutoSize = False
                .BackColor = Color.Transparent
                .Top = LblSettleLbl.Top
                .Left = LblSettleLbl.Left + LblSettleLbl.Width
                .Width = LblHand.Width
                .Font = New Font("Verdana", 8, FontStyle.Bold)
                .TextAlign = ContentAlignment.MiddleLeft
                .Text = ""
            End With

            ' The cash figures form a column to the right of the settlement time, starting on the
            ' counter row. Cash In and Cash Out follow below it.
            With LblCashOpenlbl
                .AutoSize = False
                .BackColor = Color.Transparent
                .Top = LblCtrLbl.Top
                .Left = LblSettle.Left + LblSettle.Width + 5
                .Width = LblSettleLbl.Width
                .Font = New Font("Verdana", 8, FontStyle.Regular)
                .TextAlign = ContentAlignment.MiddleRight
                .Text = ""
            End With

            With LblCashOpen
                .AutoSize = False
                .BackColor = Color.Transparent
                .Top = LblCashOpenlbl.Top
                .Left = LblCashOpenlbl.Left + LblCashOpenlbl.Width
                .Width = LblSettle.Width
                .Font = New Font("Verdana", 8, FontStyle.Bold)
                .TextAlign = ContentAlignment.MiddleLeft
                .Text = ""
            End With

            With LblCashInlbl
                .AutoSize = False
                .BackColor = Color.Transparent
                .Top = LblCashOpenlbl.Top + LblCashOpenlbl.Height + 2
                .Left = LblCashOpenlbl.Left
                .Width = LblCashOpenlbl.Width
                .Font = New Font("Verdana", 8, FontStyle.Regular)
                .TextAlign = ContentAlignment.MiddleRight
                .Text = ""
            End With

            With LblCashIn
                .AutoSize = False
                .BackColor = Color.Transparent
                .Top = LblCashInlbl.Top
                .Left = LblCashInlbl.Left + LblCashInlbl.Width
                .Width = LblCashOpen.Width
                .Font = New Font("Verdana", 8, FontStyle.Bold)
                .TextAlign = ContentAlignment.MiddleLeft
                .Text = ""
            End With

            With LblCashOutlbl
                .AutoSize = False
                .BackColor = Color.Transparent
                .Top = LblCashInlbl.Top + LblCashInlbl.Height + 2
                .Left = LblCashInlbl.Left
                .Width = LblCashInlbl.Width
                .Font = New Font("Verdana", 8, FontStyle.Regular)
                .TextAlign = ContentAlignment.MiddleRight
                .Text = ""
            End With

            With LblCashOut
                .AutoSize = False
                .BackColor = Color.Transparent
                .Top = LblCashOutlbl.Top
                .Left = LblCashOutlbl.Left + LblCashOutlbl.Width
                .Width = LblCashIn.Width
                .Font = New Font("Verdana", 8, FontStyle.Bold)
                .TextAlign = ContentAlignment.MiddleLeft
                .Text = ""
            End With

            ' The status caption shares the settlement caption's left edge but sits on the top
            ' row, above the settlement time.
            With LblStatusLbl
                .AutoSize = False
                .BackColor = Color.Transparent
                .Top = LblCtrLbl.Top
                .Left = LblSettleLbl.Left
                .Width = LblSettleLbl.Width
                .Font = New Font("Verdana", 8, FontStyle.Regular)
                .TextAlign = ContentAlignment.MiddleRight
                .Text = ""
            End With

            With LblStatus
                .AutoSize = False
                .BackColor = Color.Transparent
                .Top = LblStatusLbl.Top
                .Left = LblStatusLbl.Left + LblStatusLbl.Width
                .Width = 70
                .Font = New Font("Verdana", 8, FontStyle.Bold)
                .TextAlign = ContentAlignment.MiddleLeft
                .Text = ""
            End With

            ' The tender summary grid sits directly under the header, at 65% of the panel width.
            ' The 30% height is only a starting size: Fill_Tender_Status resizes the grid to fit
            ' its rows.
            With Dgv_Tender
                .Top = PanStatus_Head.Top + PanStatus_Head.Height
                .Left = PanStatus_Head.Left
                .Width = PanDtl.ClientSize.Width * 0.65
                .Height = PanDtl.ClientSize.Height * 0.3
                .ScrollBars = ScrollBars.None
                ' No row for new records: its rows are the tenders set through RowCount (Mono keeps no
                ' value in a new-record row, so the last tender would show empty).
                .AllowUserToAddRows = False
                .StandardTab = True
                .RowHeadersVisible = False
                .AllowUserToResizeRows = False
                .AllowUserToResizeColumns = False
                .EnableHeadersVisualStyles = False
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .CellBorderStyle = DataGridViewCellBorderStyle.SingleHorizontal
                .AlternatingRowsDefaultCellStyle.BackColor = UserColourBackColor
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .ColumnHeadersHeight = 36
                .RowTemplate.Height = 26

                .Font = New Font("Verdana", 9)
                ' Seven columns with one empty row. Fill_Tender_Status replaces the row count when
                ' tenders are found, and Hide_Session_Dtl returns it to one blank row.
                .ColumnCount = 7
                .RowCount = 1
                .ReadOnly = True

                With .Columns(0)
                    .HeaderText = "Sno."
                    .Name = "Sno"
                    .Frozen = True
                    .ReadOnly = True
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With
                With .Columns(1)
                    .HeaderText = "Description"
                    .Name = "Desc"
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With
                With .Columns(2)
                    .HeaderText = "TenderCode"
                    .Name = "TenderCode"
                    .Visible = False
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                End With
                With .Columns(3)
                    .HeaderText = "Actuals"
                    .Name = "Actual"
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With
                With .Columns(4)
                    .HeaderText = "Collected"
                    .Name = "Collection"
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With
                With .Columns(5)
                    .HeaderText = "Difference"
                    .Name = "Discrepancy"
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                End With
                With .Columns(6)
                    .HeaderText = "Status"
                    .Name = "Status"
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With

                ' The column fractions add up to the full grid width: 0.08 + 0.3 + 3 × 0.18 +
                ' 0.08 = 1.0. The hidden TenderCode column keeps its width (a width below its
                ' minimum is refused).
                .Columns(0).Width = Dgv_Tender.Width * 0.08
                .Columns(1).Width = Dgv_Tender.Width * 0.3
                .Columns(3).Width = Dgv_Tender.Width * 0.18
                .Columns(4).Width = Dgv_Tender.Width * 0.18
                .Columns(5).Width = Dgv_Tender.Width * 0.18
                .Columns(6).Width = Dgv_Tender.Width * 0.08

            End With

            ' Filled before the settle button and the detail grid are placed, because it changes
            ' Dgv_Tender.Height, and the detail grid's top is calculated from that height.
            Fill_Tender_Status(S_Code)

            With BtnSettlement
                .Height = 30
                .Width = 100
                ' The button sits at the bottom of the detail panel with a 1-pixel margin,
                ' right-aligned with the tender grid.
                .Top = PanDtl.ClientSize.Height - .Height - 1
                .Left = Dgv_Tender.Width - .Width
                .Font = New Font("Verdana", 9, FontStyle.Bold)
            End With

            ' The detail grid fills the gap between the bottom of the resized tender grid and the
            ' settle button.
            With Dgv_Tender_Dtl
                .Top = Dgv_Tender.Top + Dgv_Tender.Height
                .Left = Dgv_Tender.Left
                .Width = Dgv_Tender.Width
                .Height = BtnSettlement.Top - .Top
                .ScrollBars = ScrollBars.Both
                .AllowUserToAddRows = False
                .StandardTab = True
                .RowHeadersVisible = False
                .AllowUserToResizeRows = False
                .AllowUserToResizeColumns = False
                .EnableHeadersVisualStyles = False
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .CellBorderStyle = DataGridViewCellBorderStyle.SingleHorizontal
                .AlternatingRowsDefaultCellStyle.BackColor = UserColourBackColor
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .ColumnHeadersHeight = 36
                .RowTemplate.Height = 26

                .Font = New Font("Verdana", 9)
                ' Setting ColumnCount back to 3 each time removes the columns added per
                ' transaction type for the previous selection. Fill_TenderDtl_Status then appends
                ' new ones from index 3.
                .ColumnCount = 3
                .RowCount = 1
                .ReadOnly = True

                With .Columns(0)
                    .HeaderText = "Sno."
                    .Name = "Sno"
                    .Frozen = True
                    .ReadOnly = True
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With
                With .Columns(1)
                    .HeaderText = "Description"
                    .Name = "Desc"
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                End With
                With .Columns(2)
                    .HeaderText = "TenderCode"
                    .Name = "TenderCode"
                    .Visible = False
                    .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                End With

                ' Matching the Sno and Description widths of the tender grid lines the two grids
                ' up vertically.
                .Columns(0).Width = Dgv_Tender.Columns(0).Width
                .Columns(1).Width = Dgv_Tender.Columns(1).Width
                .Columns(2).Width = .Width * 0.1

            End With

            ' The preview box sits to the right of both grids and runs from the top of the tender
            ' grid to the bottom of the detail grid.
            With Rtb_Print
                .BorderStyle = BorderStyle.FixedSingle
                .Left = Dgv_Tender.Left + Dgv_Tender.Width
                .Top = Dgv_Tender.Top
                .Width = PanDtl.ClientSize.Width - .Left
                .Height = Dgv_Tender_Dtl.Top + Dgv_Tender_Dtl.Height - .Top
                ' A fixed-pitch font keeps the text-mode settlement layout in its columns.
                .Font = New Font("Courier new", 9, FontStyle.Regular)
                .Visible = True
                .ReadOnly = True
            End With

            With BtnPrint
                .Height = BtnSettlement.Height
                .Width = BtnSettlement.Width
                .Top = BtnSettlement.Top
                ' The print button is right-aligned under the preview, level with the settle
                ' button.
                .Left = Rtb_Print.Left + Rtb_Print.Width - .Width
                .Font = New Font("Verdana", 9, FontStyle.Bold)
            End With

            ' The preview is printed only when the detail fill returns True. It returns False when
            ' no session head rows are found or after an error.
            If Fill_TenderDtl_Status(S_Code) = True Then
                Dgv_Tender_Dtl.Focus()
                Print_Session_Settlement(S_Code, True)
            End If

            ' ClearSelection removes the default first-row highlight from both grids. Focus ends
            ' in the preview box.
            Dgv_Tender.ClearSelection()
            Dgv_Tender_Dtl.ClearSelection()
            Rtb_Print.Focus()

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Show_Status_Dtl", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Sums the session detail rows per tender across the selected sessions and writes one grid row
    ''' per tender. The grid height is then set to fit exactly those rows.
    ''' </summary>
    Private Sub Fill_Tender_Status(ByVal Sess_Code As String)

        Dim SEGS_Dv As New DataView
        Dim S_Where As String = String.Empty
        Dim RowIndex As Integer
        Dim Type As String = String.Empty

        Try

            ' Val of "15,12" is 15, because Val stops at the comma. The single-code form therefore
            ' suits only one code, and the IN form replaces it whenever a comma is present.
            S_Where = " Sess_Code = " & Val(Sess_Code)
            If InStr(Sess_Code, ",") > 0 Then S_Where = " Sess_Code in (" & Sess_Code & ")"

            Sql = "select TenderType, Description, Sess_Tender_code, Sum(Sess_Amount) Sess_Amount, Sum(Sess_Collection_Amount) Sess_Collection_Amount, Sum(Sess_Dif_Amount) Sess_Dif_Amount"
            Sql += " from tran_session_dtl"
            Sql += " inner join Mast_Tender on Tid_Pk = Sess_Tender_code"
            Sql += " where " & S_Where
            Sql += " Group by TenderType, Description, Sess_Tender_code"
            Sql += " Order by TenderType, Sess_Tender_code"
            Con.Remove_DataTable("Settlement_Tender_Status", False)
            Con.Fill_DataSet(Sql, "Settlement_Tender_Status", False)

            SEGS_Dv = New DataView(Con_DataSet.Tables("Settlement_Tender_Status"), "", "", DataViewRowState.CurrentRows)
            ' With no tender rows, the grid keeps its single blank row and its initial height.
            If SEGS_Dv.Count = 0 Then Exit Sub
            With Dgv_Tender
                .RowCount = SEGS_Dv.Count
                RowIndex = 0
                For R As Integer = 0 To SEGS_Dv.Count - 1
                    .Item("Sno", R).Value = R + 1
                    .Item("Desc", R).Value = SEGS_Dv(R)("Description")
                    .Item("TenderCode", R).Value = Val(SEGS_Dv(R)("Sess_Tender_code"))
                    ' Zero totals are left blank rather than written as a zero amount.
                    If Not Val(SEGS_Dv(R)("Sess_Amount")) = 0 Then
                        .Item("Actual", R).Value = Format(SEGS_Dv(R)("Sess_Amount"), Format_AmtWithPaise)
                    End If
                    If Not Val(SEGS_Dv(R)("Sess_Collection_Amount")) = 0 Then
                        .Item("Collection", R).Value = Format(SEGS_Dv(R)("Sess_Collection_Amount"), Format_AmtWithPaise)
                    End If
                    ' Difference and status are written only when the collected cell has a value.
                    ' A positive difference reads " Excess", a negative one " Short", and zero
                    ' writes the difference with an empty status. So −20.00 shows " Short".
                    If Not Val(.Item("Collection", R).Value) = 0 Then
                        If Val(SEGS_Dv(R)("Sess_Dif_Amount")) > 0 Then
                            Type = " Excess"
                        ElseIf Val(SEGS_Dv(R)("Sess_Dif_Amount")) < 0 Then
                            Type = " Short"
                        Else
                            Type = String.Empty
                        End If
                        .Item("Discrepancy", R).Value = Format(SEGS_Dv(R)("Sess_Dif_Amount"), Format_AmtWithPaise)
                        .Item("Status", R).Value = Type
                    End If
                    ' Row heights are summed from the 26-pixel row template. With four tenders,
                    ' the height becomes 4 × 26 + 36 + 2 = 142.
                    RowIndex += .Rows(R).Height
                Next
                .Height = RowIndex + .ColumnHeadersHeight + 2
            End With

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Tender_Status", ex, "", MsgBoxStyle.Critical)
        Finally
            Con.Remove_DataTable("Settlement_Tender_Status", False)
            SEGS_Dv.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Fills the detail view in three stages. Session head rows fill the counter, user, times and
    ''' status, and decide whether the buttons are enabled. Session detail rows fill the cash
    ''' figures. Payment rows fill Dgv_Tender_Dtl with one row per tender and one column per
    ''' transaction type.
    ''' </summary>
    Private Function Fill_TenderDtl_Status(ByVal Sess_Code As String) As Boolean

        Dim SEGS_Dv As New DataView
        Dim LGS_Dv As New DataView
        Dim S_Where As String = String.Empty
        Dim RowIndex As Integer

        Try

            ' Both buttons start enabled and are disabled if any selected session still has status
            ' 0. One open session among several is enough to block both settling and printing.
            BtnSettlement.Enabled = True
            BtnPrint.Enabled = True

            S_Where = " Sess_Code = " & Val(Sess_Code)
            If InStr(Sess_Code, ",") > 0 Then S_Where = " Sess_Code in (" & Sess_Code & ")"

            Sql = "select * "
            Sql += " from Tran_Session_Head"
            Sql += " where " & S_Where
            Con.Remove_DataTable("Settlement_Tender_Status", False)
            Con.Fill_DataSet(Sql, "Settlement_Tender_Status", False)
            SEGS_Dv = New DataView(Con_DataSet.Tables("Settlement_Tender_Status"), "", "", DataViewRowState.CurrentRows)
            ' No head rows means none of the codes exist, so nothing further is filled. The
            ' buttons stay enabled, and Show_Status_Dtl skips the preview.
            If SEGS_Dv.Count = 0 Then Return False
            For R As Integer = 0 To SEGS_Dv.Count - 1
                If Val(SEGS_Dv(R)("Sess_Status")) = 0 Then
                    BtnSettlement.Enabled = False
                    BtnPrint.Enabled = False
                End If
                With LblCtr
                    ' Counters and users build up as comma-separated lists. A value is appended
                    ' only if the text does not already contain it, so two sessions from the same
                    ' counter show that counter once.
                    If Not .Text.Contains(SEGS_Dv(R)("Sess_Ctr_Code")) Then
                        If Not .Text = String.Empty Then .Text = .Text & ", "
                        .Text = .Text & SEGS_Dv(R)("Sess_Ctr_Code")
                    End If
                End With
                With LblUser
                    If Not .Text.Contains(SEGS_Dv(R)("Sess_User_Id")) Then
                        If Not .Text = String.Empty Then .Text = .Text & ", "
                        .Text = .Text & SEGS_Dv(R)("Sess_User_Id")
                    End If
                End With
                ' Times and status are filled only for a single session. With several, these
                ' labels keep the blank text Show_Status_Dtl gave them.
                If SEGS_Dv.Count = 1 Then
                    LblStartLbl.Text = "Start"
                    LblStart.Text = Format(SEGS_Dv(R)("Sess_Start_Time"), "HH:mm")
                    LblHandLbl.Text = "Handover"
                    LblHand.Text = Format(SEGS_Dv(R)("Sess_Handover_Time"), "HH:mm")
                    LblSettleLbl.Text = "Settlement"
                    LblSettle.Text = Format(SEGS_Dv(R)("Sess_Closing_Time"), "HH:mm")
                    LblStatusLbl.Text = "Status"
                    If Val(SEGS_Dv(R)("Sess_Status")) = 0 Then
                        LblStatus.Text = "Open"
                    ElseIf Val(SEGS_Dv(R)("Sess_Status")) = 1 Then
                        LblStatus.Text = "Handovered"
                    ElseIf Val(SEGS_Dv(R)("Sess_Status")) = 2 Then
                        LblStatus.Text = "Settled"
                    End If
                End If
            Next

            ' Session detail amounts are summed per tender type across all the selected sessions.
            Sql = "select Sess_Tender_Type, sum(Sess_Amount) Sess_Amount"
            Sql += " from Tran_Session_Dtl"
            Sql += " where " & S_Where
            Sql += " Group by Sess_Tender_Type"
            Con.Remove_DataTable("Settlement_Tender_Status", False)
            Con.Fill_DataSet(Sql, "Settlement_Tender_Status", False)

            SEGS_Dv = New DataView(Con_DataSet.Tables("Settlement_Tender_Status"), "", "", DataViewRowState.CurrentRows)

            For R As Integer = 0 To SEGS_Dv.Count - 1
                ' The code labels type 9001 "Opening Cash", 9002 "Cash Out" and 9003 "Cash In". A
                ' zero total leaves both caption and value blank, and any other type is ignored
                ' here.
                If Val(SEGS_Dv(R)("Sess_Tender_Type")) = 9001 Then
                    If Not Val(SEGS_Dv(R)("Sess_Amount")) = 0 Then
                        LblCashOpenlbl.Text = "Opening Cash"
                        LblCashOpen.Text = Format(Val(SEGS_Dv(R)("Sess_Amount")), "#0.00")
                    End If
                ElseIf Val(SEGS_Dv(R)("Sess_Tender_Type")) = 9002 Then
                    If Not Val(SEGS_Dv(R)("Sess_Amount")) = 0 Then
                        LblCashOutlbl.Text = "Cash Out"
                        LblCashOut.Text = Format(Val(SEGS_Dv(R)("Sess_Amount")), "#0.00")
                    End If
                ElseIf Val(SEGS_Dv(R)("Sess_Tender_Type")) = 9003 Then
                    If Not Val(SEGS_Dv(R)("Sess_Amount")) = 0 Then
                        LblCashInlbl.Text = "Cash In"
                        LblCashIn.Text = Format(Val(SEGS_Dv(R)("Sess_Amount")), "#0.00")
                    End If
                End If
            Next

            ' Payment rows are selected by bill_paym_sess_code, using the same single-code or
            ' IN-list rule as above.
            S_Where = " bill_paym_sess_code = " & Val(Sess_Code)
            If InStr(Sess_Code, ",") > 0 Then S_Where = " bill_paym_sess_code in (" & Sess_Code & ")"

            ' Each distinct transaction type in the selected sessions' payments becomes one
            ' column, headed by its Screen_Name.
            Sql = "select distinct bill_paym_tran_type, Screen_Name"
            Sql += " from tran_paym_dtl"
            Sql += " inner join mast_screen on Screen_Code = bill_paym_tran_type"
            Sql += " where " & S_Where
            Con.Remove_DataTable("Settlement_Tender_TranType", False)
            Con.Fill_DataSet(Sql, "Settlement_Tender_TranType", False)

            LGS_Dv = New DataView(Con_DataSet.Tables("Settlement_Tender_TranType"), "", "", DataViewRowState.CurrentRows)

            ' One row per tender code found in the payments, ordered like the tender grid: by
            ' TenderType, then by code.
            Sql = "Select TenderType, Description, Bill_Paym_TenderCode, sum(Bill_Paym_Amount) Bill_Paym_Amount"
            Sql += " from tran_paym_dtl"
            Sql += " inner join Mast_Tender on Tid_Pk = Bill_Paym_TenderCode"
            Sql += " where " & S_Where
            ' When the setting is 0, rows whose tender type is not 1 always pass. Type-1 rows pass
            ' only with ledger 10000001, because for other type-1 rows the CASE yields 0, and 1 =
            ' 0 is false. A type-1 row on ledger 5 is therefore dropped.
            If Val(Cfg_Show_All_Cash_Ledgers) = 0 Then
                Sql += " and Bill_Paym_TenderType = case when Bill_Paym_TenderType <> 1 then Bill_Paym_TenderType when Bill_Paym_TenderType = 1 and Bill_Paym_Ledger = 10000001 then Bill_Paym_TenderType else 0 end"
            End If
            Sql += " group by TenderType, Description, Bill_Paym_TenderCode"
            Sql += " Order by TenderType, Bill_Paym_TenderCode"
            Con.Remove_DataTable("Settlement_Tender_Status", False)
            Con.Fill_DataSet(Sql, "Settlement_Tender_Status", False)

            SEGS_Dv = New DataView(Con_DataSet.Tables("Settlement_Tender_Status"), "", "", DataViewRowState.CurrentRows)

            With Dgv_Tender_Dtl
                ' After the reset in Show_Status_Dtl this is 3, so the first transaction-type
                ' column is index 3.
                Dim StartIndex As Integer = .ColumnCount
                ' One column is added for each distinct transaction type found in tran_paym_dtl
                ' for the selected sessions. Its header comes from Screen_Name. The rows follow
                ' the columns: Mono gives rows made before a column no cell in it.
                .ColumnCount = .ColumnCount + LGS_Dv.Count
                ' Rows are set only when payments exist. Otherwise the grid keeps its single blank
                ' row, and the added columns stay empty.
                If SEGS_Dv.Count > 0 Then .RowCount = SEGS_Dv.Count
                For R As Integer = 0 To SEGS_Dv.Count - 1
                    .Item("Sno", R).Value = R + 1
                    .Item("Desc", R).Value = SEGS_Dv(R)("Description")
                    .Item("TenderCode", R).Value = Val(SEGS_Dv(R)("Bill_Paym_TenderCode"))
                Next
                ' For each transaction type, the column is named and sized like the Actuals
                ' column, and then its cells are filled from a separate per-tender sum.
                For C As Integer = 0 To LGS_Dv.Count - 1
                    With .Columns(StartIndex + C)
                        .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        .Name = LGS_Dv(C)("Screen_Name")
                        .HeaderText = LGS_Dv(C)("Screen_Name")
                        .Width = Dgv_Tender.Columns(3).Width
                    End With
                    ' The sum is grouped by tender code and sorted on that code, because
                    ' DataView.Find searches the view's sort key.
                    Sql = "Select Bill_Paym_TenderCode, sum(Bill_Paym_Amount) Bill_Paym_Amount"
                    Sql += " from tran_paym_dtl"
                    Sql += " where " & S_Where
                    Sql += " and bill_paym_tran_type = " & Val(LGS_Dv(C)("bill_paym_tran_type"))
                    If Val(Cfg_Show_All_Cash_Ledgers) = 0 Then
                        Sql += " and Bill_Paym_TenderType = case when Bill_Paym_TenderType <> 1 then Bill_Paym_TenderType when Bill_Paym_TenderType = 1 and Bill_Paym_Ledger = 10000001 then Bill_Paym_TenderType else 0 end"
                    End If
                    Sql += " group by Bill_Paym_TenderCode"
                    Con.Remove_DataTable("Settlement_Tender_Status", False)
                    Con.Fill_DataSet(Sql, "Settlement_Tender_Status", False)
                    SEGS_Dv = New DataView(Con_DataSet.Tables("Settlement_Tender_Status"), "", "Bill_Paym_TenderCode", DataViewRowState.CurrentRows)
                    For R As Integer = 0 To .RowCount - 1
                        ' Find returns the matching row index, or −1 when the tender has no
                        ' payments of this type. In that case the cell stays blank.
                        RowIndex = SEGS_Dv.Find(Val(.Item("TenderCode", R).Value))
                        If Not RowIndex < 0 Then
                            .Item(StartIndex + C, R).Value = Format(SEGS_Dv(RowIndex)("Bill_Paym_Amount"), Format_AmtWithPaise)
                        End If
                    Next
                Next
            End With

            ' True is returned only after all three stages have finished.
            Return True

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_TenderDtl_Status", ex, "", MsgBoxStyle.Critical)
            Return False
        Finally
            ' Both temporary tables and both views are released on success, on early return and on
            ' error.
            Con.Remove_DataTable("Settlement_Tender_Status", False)
            Con.Remove_DataTable("Settlement_Tender_TranType", False)
            SEGS_Dv.Dispose()
            LGS_Dv.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Copies the company details, the print profile and the settlement options into the shared
    ''' Cls_Print object, runs its session settlement print, and then loads the resulting
    ''' SesSettlement.txt from MyappPath into the preview box. Preview decides how Cls_Print handles
    ''' the run.
    ''' </summary>
    Private Sub Print_Session_Settlement(ByVal Sess_Code As String, Optional Preview As Boolean = True)

        Sess_PrintCls.Print_CompName = InstComp_Name
        Sess_PrintCls.Print_CompAddr1 = InstComp_Address_Print
        Sess_PrintCls.Print_CompPhone = InstComp_Phone
        Sess_PrintCls.Print_CompTin = InstComp_Tin
        Sess_PrintCls.Print_Job_Id = Session_Print_Ini.Profile_Id
        Sess_PrintCls.Print_RefNo = Sess_Code
        Sess_PrintCls.Print_Duplicate = False
        Sess_PrintCls.Print_Preview = Preview

        Sess_PrintCls.DosMode_Print = Session_Print_Ini.Dos_Mode
        Sess_PrintCls.Print_Show_All_Cash_Ledgers = Val(Cfg_Show_All_Cash_Ledgers)
        Sess_PrintCls.Print_Card_Details_in_Settlement = Val(Cfg_Print_Card_Details)
        Sess_PrintCls.Print_Wallet_Details_in_Settlement = Val(Cfg_Print_Wallet_Details)
        ' The pending-due option is passed as a Boolean: any non-zero setting, such as 2, becomes
        ' True. The other options are passed as numbers.
        Sess_PrintCls.Print_SessionPending_Due = Not Val(Cfg_Print_Full_Due_Pending) = 0
        Sess_PrintCls.Print_Void_Details = Val(Cfg_Print_void_Details)
        Sess_PrintCls.Print_Session_Settlement()

        With Rtb_Print
            ' The existence check repeats until SesSettlement.txt is present. The file is then
            ' read in full, the reader is closed, and the caret is moved to the start so the
            ' preview opens at the top.
            Do

                If System.IO.File.Exists(MyappPath & "\SesSettlement.txt") Then
                    Dim temp As String = MyappPath & "\SesSettlement.txt"
                    Dim Objreader As New System.IO.StreamReader(temp)
                    .Text = Objreader.ReadToEnd()
                    Objreader.Close()
                    .SelectionStart = 0
                    .SelectionLength = 0
                    .ScrollToCaret()
                    Exit Do
                End If

            Loop
        End With

    End Sub

    ''' <summary>
    ''' Returns to the list. The detail panel is hidden, and the navigator grid gets its tab stop
    ''' and focus back so the arrow keys work again. Both grids go back to one blank row and the
    ''' preview is emptied, so nothing from this selection shows in the next detail view.
    ''' </summary>
    Private Sub Hide_Session_Dtl()

        With PanDtl
            .Visible = False
        End With
        With Panel1
            .Visible = True
        End With
        With DgvNavigator
            .TabStop = True
            .Focus()
        End With
        ' Every cell of the remaining row is blanked, including the per-transaction-type columns
        ' of the detail grid, which stay until Show_Status_Dtl resets ColumnCount.
        With Dgv_Tender
            .RowCount = 1
            For R As Integer = 0 To .ColumnCount - 1
                .Item(R, 0).Value = ""
            Next
        End With
        With Dgv_Tender_Dtl
            .RowCount = 1
            For R As Integer = 0 To .ColumnCount - 1
                .Item(R, 0).Value = ""
            Next
        End With
        Rtb_Print.Text = ""

    End Sub

    ''' <summary>
    ''' Prompts for a date, prefilled with Prop_SystemDate, and keeps asking until it gets one it
    ''' accepts, then rebuilds the list for that date. It is wired both to the D key and to clicks
    ''' on a panel's date value.
    ''' </summary>
    Private Sub Change_Date(sender As Object, e As EventArgs)
        Dim ID As String
        Dim ValidDate As Date
        Do
            ID = Bp_UserInput("Enter date to view session details" & vbLf _
                        & "Date should be in <B>DD/MM/YYYY</B> format", MessageBoxIcon.Information, "Session settlement", Format(Prop_SystemDate, "dd/MM/yyyy"))
            ' A date after Prop_SystemDate is refused with a message. ID then becomes "error",
            ' which is neither empty nor 10 characters long, so the loop asks again.
            If DatePharse(ID, True) > Prop_SystemDate Then
                Bp_Confirm("Entered date <B>" & ID & "</B> cannot be greater than current date <B>" & Format(Prop_SystemDate, "dd/MM/yyyy") & "</B>", "Settlement", MessageBoxIcon.Information)
                ID = "error"
            End If
            ' An empty reply falls back to Prop_SystemDate. A 10-character reply (two-digit day,
            ' two-digit month, four-digit year) that parses as a date ends the loop. Anything else
            ' asks again.
            If ID = String.Empty Then
                ValidDate = Prop_SystemDate
                Exit Do
            ElseIf ID.Length = 10 Then
                If IsDate(DatePharse(ID, False)) Then
                    ValidDate = DatePharse(ID, True)
                    If IsDate(ValidDate) Then Exit Do
                End If
            End If
        Loop
        ' The chosen date only drives this rebuild. Settling and reopening later go back to
        ' Prop_SystemDate.
        Refresh_Session_Status(ValidDate)
    End Sub

#End Region

#Region "Set Opening Balance"
    ''' <summary>
    ''' Records the opening cash for the current counter and user on the server's date. It first
    ''' obtains the session through Create_Session and stops if an opening amount is already
    ''' recorded. Otherwise it collects denomination lines through FrmAlpha_Calc, replaces the
    ''' stored denomination rows, and inserts or updates the 9001 row of Tran_Session_Dtl with their
    ''' total.
    ''' </summary>
    Private Sub Set_Opening_Balance()

        Dim Denom_Data_Entered As String = String.Empty
        Dim RowSplit_AllRows() As String
        Dim ColumnSplit_OneRow() As String
        Dim Result As String = String.Empty
        Dim Sess_code As Long
        Dim SqlStr_Insert As String
        Dim SqlStr As String
        Dim Dv As New DataView
        Dim SMessage As String
        Dim Open_Amt As Double
        Dim sqlDate = GetSqlDate()
        Try

            ' The session is obtained for the server date, Till_Name and Login_Id, whatever date
            ' the list is showing.
            Result = Create_Session(sqlDate, Till_Name, Login_Id, False, False)
            ' The code is the part after the first "=" in Create_Session's result, read with Val.
            ' A result with no "=" makes GetValue(1) raise an error, which is then shown by
            ' ShowErrorMsg.
            Sess_code = Val(Result.Split("=").GetValue(1))

            SqlStr = "Select Sess_Amount from Tran_Session_Dtl where Sess_Code = " & Sess_code & " and Sess_Tender_Type = 9001"
            Con.Remove_DataTable("Set_Opening_Cash", False)
            Con.Fill_DataSet(SqlStr, "Set_Opening_Cash", False)
            Dv = New DataView(Con_DataSet.Tables("Set_Opening_Cash"), "", "", DataViewRowState.CurrentRows)
            ' An existing row with a positive amount blocks a second entry. A row holding 0 lets
            ' the user enter again, and Dv.Count later decides between update and insert.
            If Dv.Count > 0 Then
                Open_Amt = Val(Dv(0)("Sess_Amount") & "")
                If Open_Amt > 0 Then
                    SMessage = "<SIZE=10>Opening Balance <B>" & Format(Open_Amt, Format_AmtWithPaise) & "</B> already entered for the"
                    SMessage = SMessage + vbLf & "Date : <B>" & Format(sqlDate, "dd/MM/yyy") & "</B>"
                    SMessage = SMessage + vbLf & "Counter : <B>" & Till_Name & "</B>"
                    SMessage = SMessage + vbLf & "User : <B>" & Login_Id & "</B>"
                    SMessage = SMessage + "</SIZE>"
                    Bp_Confirm(SMessage, "Already entered", MessageBoxIcon.Information)
                    Exit Sub
                End If
            End If


            SMessage = "Enter opening cash for"
            SMessage = SMessage + vbLf & "Date : " & Format(sqlDate, "dd/MM/yyy")
            SMessage = SMessage + vbLf & "Counter : " & Till_Name
            SMessage = SMessage + vbLf & "User : " & Login_Id
            Bp_Confirm(SMessage, "Opening", MessageBoxIcon.Information)

            ' The calculator is shown modally, and its Denomination_Result is read only after it
            ' closes.
            Dim Denom_Form As New FrmAlpha_Calc
            With Denom_Form
                .StartPosition = FormStartPosition.CenterParent
                .Is_Denomination = True
                .ShowDialog(Me)
                Denom_Data_Entered = .Denomination_Result
            End With

            Open_Amt = 0
            ' An empty result writes nothing, but the list is still rebuilt below.
            If Not Denom_Data_Entered = String.Empty Then

                ' Earlier opening denominations for this session are deleted first, so only the
                ' latest entry is kept.
                SqlStr = "Delete from Tran_Sess_Denom_Dtl"
                SqlStr = SqlStr & " where SesDen_Sess_Code = " & Sess_code
                SqlStr = SqlStr & " and SesDen_Tender_Type = 9001"
                Con.Execute(SqlStr)

                ' Each row of the result is split into fields. Fields 1, 2 and 3 are stored, field
                ' 0 is not used, and field 3 is added to Open_Amt. Two rows with field 3 values of
                ' 500 and 200 give an opening amount of 700.
                RowSplit_AllRows = Split(Denom_Data_Entered, rowSplitter)

                SqlStr_Insert = Get_SqlSessionDenomDtl()

                For R As Integer = 0 To UBound(RowSplit_AllRows)

                    ColumnSplit_OneRow = Split(RowSplit_AllRows(R), columnSplitter)

                    ' The values must follow the column order given by Get_SqlSessionDenomDtl:
                    ' session code, 0, 9001 twice, line number R + 1, the three fields, empty text
                    ' and the server time.
                    Sql = "(" & Sess_code
                    Sql = Sql & ", " & 0
                    Sql = Sql & ", " & 9001
                    Sql = Sql & ", " & 9001
                    Sql = Sql & ", " & R + 1
                    Sql = Sql & ", " & Val(ColumnSplit_OneRow(1))
                    Sql = Sql & ", " & Val(ColumnSplit_OneRow(2))
                    Sql = Sql & ", " & Val(ColumnSplit_OneRow(3))
                    Sql = Sql & ", ''"
                    Sql = Sql & ", Getdate()"
                    Sql = Sql & ")"

                    Con.Execute(SqlStr_Insert & " values " & Sql)

                    Open_Amt = Open_Amt + Val(ColumnSplit_OneRow(3))

                Next

                ' Dv still holds the lookup made at the start. With no row, one is inserted with
                ' amount and collection both equal to Open_Amt and a difference of 0.
                If Dv.Count = 0 Then
                    'Insert
                    SqlStr_Insert = Get_SqlSessionDtl()
                    SqlStr = "(" & Sess_code
                    SqlStr = SqlStr & ", " & 9001
                    SqlStr = SqlStr & ", " & 9001
                    SqlStr = SqlStr & ", " & Open_Amt
                    SqlStr = SqlStr & ", " & Open_Amt
                    SqlStr = SqlStr & ", " & 0
                    SqlStr = SqlStr & ", Getdate()"
                    SqlStr = SqlStr & ")"
                    Con.Execute(SqlStr_Insert & " values " & SqlStr)
                Else
                    'Update
                    SqlStr = "Update Tran_Session_Dtl set Sess_Amount = " & Val(Open_Amt)
                    SqlStr = SqlStr & ", Sess_Collection_Amount = " & Val(Open_Amt)
                    SqlStr = SqlStr & " where Sess_Code = " & Sess_code
                    SqlStr = SqlStr & " and Sess_Tender_Type = 9001"
                    ' The existing opening row gets the new total in both its amount and its
                    ' collection.
                    Con.Execute(SqlStr)
                End If

            End If
            ' The list is rebuilt for the server date used for the session, not for the date being
            ' viewed.
            Refresh_Session_Status(sqlDate)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Set_Opening_Balance", ex, "", MsgBoxStyle.Critical)
        End Try


    End Sub
#End Region

#Region "Change Status"
    ''' <summary>
    ''' Handles a click on a panel's status value and reopens a handed-over session. It needs the
    ''' text "Handovered" and the role right checked below. It then resets the session in a
    ''' transaction and rebuilds the list for Prop_SystemDate, rolling back if anything fails.
    ''' </summary>
    Private Sub Change_Status(ByVal sender As Object, ByVal e As System.EventArgs)
        Try

            Dim Temp_Dgvn As Bp_Panel.Bp_Panel
            Dim Sess_Code As Int64

            With sender.parent
                Temp_Dgvn = DirectCast(sender.parent, Bp_Panel.Bp_Panel)
                ' The comparison is made in upper case so it ignores letter case. Clicks on "Open"
                ' or "Settled" do nothing.
                If Not sender.Text.ToUpper = "Handovered".ToUpper Then Exit Sub
                ' Without the role right these arguments check for, the reopen is refused with a
                ' message, and nothing is written.
                If Get_Role_Allow(0, 15, 1000012, Role_Rights_Dv, True) = False Then
                    Bp_Confirm("Handovered session cannot be Re-Open", "Session", MessageBoxIcon.Error)
                    Exit Sub
                End If
                ' The session code is read from the hidden LblSessCode label in the clicked
                ' label's own panel, matched through the number at the end of the panel's name.
                With DirectCast(Temp_Dgvn.Controls("LblSessCode_" & Replace(sender.parent.name, "Pan_Sess_", "")), Control)
                    Sess_Code = .Text
                End With
                Con.Open()
                Con.BeginTransaction()
                ' Status 0 makes the panel read "Open". The 1900 handover time makes its handover
                ' caption disappear, and the zeroed differences remove the Dif Amt and Dif Tender
                ' labels.
                Sql = "Update Tran_Session_Head set Sess_Status = 0, Sess_Handover_Time = '01/01/1900', Sess_Dif_Amount = 0, Sess_Dif_Tender = 0 where Sess_Code = " & Val(Sess_Code)
                Con.Execute(Sql)
                Con.CommitTransaction()
                Temp_Dgvn = Nothing
                Refresh_Session_Status(Prop_SystemDate)
            End With

        Catch ex As Exception
            ' Any error after BeginTransaction undoes the update before the message is shown.
            Con.RollBack()
            ShowErrorMsg(Me.Name, "Change_Status", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Marks every session listed in Session_Id as settled (status 2) in a single transaction. It
    ''' returns True after commit, or False after rollback and an error message, and closes the
    ''' connection either way. It does not check status itself: Fill_TenderDtl_Status disables the
    ''' button when any selected session is still open.
    ''' </summary>
    Private Function updatedata() As Boolean

        Dim S_Where As String = String.Empty

        Try

            ' Uses the same single-code or IN-list rule as the fill methods, so "15,12" settles
            ' both sessions.
            S_Where = " Sess_Code = " & Val(Session_Id)
            If InStr(Session_Id, ",") > 0 Then S_Where = " Sess_Code in (" & Session_Id & ")"

            Con.Open()
            Con.BeginTransaction()

            Sql = "Update Tran_Session_Head set Sess_Status = 2"
            Sql = Sql & " where " & S_Where
            Con.Execute(Sql)

            ' The return value tells BtnSettlement_Click whether to close the detail view and
            ' rebuild the list.
            Con.CommitTransaction()
            Return True

        Catch ex As Exception
            Con.RollBack()
            ShowErrorMsg(Me.Name, "updatedata", ex, "", MsgBoxStyle.Critical)
            Return False
        Finally
            ' Runs after both the commit path and the rollback path.
            Con.Close()
        End Try

    End Function

    ''' <summary>
    ''' A single print object serves every print from this form. Print_Session_Settlement sets all
    ''' its properties again before each run.
    ''' </summary>
    Dim Sess_PrintCls As New Cls_Print
    ''' <summary>
    ''' Either a single session code or a comma-separated list of codes, such as "15,12".
    ''' Show_Status_Dtl writes it, and updatedata and BtnPrint read it.
    ''' </summary>
    Dim Session_Id As String = String.Empty

    ''' <summary>
    ''' These defaults apply only until Load replaces all six with the configured values.
    ''' Cfg_Show_All_Cash_Ledgers starts at 1 and the others start at 0.
    ''' </summary>
    Dim Cfg_Show_All_Cash_Ledgers As Integer = 1
    Dim Cfg_Print_Card_Details As Integer = 0
    Dim Cfg_Print_Wallet_Details As Integer = 0
    Dim Cfg_AutoClose_Session_Days As Integer = 0
    Dim Cfg_Print_Full_Due_Pending As Integer = 0
    Dim Cfg_Print_void_Details As Integer = 0
End Class
