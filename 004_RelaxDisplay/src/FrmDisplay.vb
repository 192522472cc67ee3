''' <summary>
''' Shows a live, self-refreshing list of open orders from the stored procedure sp_kitchen_display,
''' grouped by bill, and in kitchen mode lets staff set a bill's tracking status from a pop-up menu.
''' On load the form reads its command line, applies the colour theme, builds every control in code
''' and fills the grid once with Show_Data. It then starts a one-second thread-pool timer whose
''' callback marshals onto the UI thread and counts down the on-screen seconds, rebuilding the grid
''' when the count reaches zero. Selection handlers keep a whole bill highlighted as one block and
''' move the cursor bill by bill, with Last_Cell as the shared memory of the row just left. A status
''' click writes to Tran_Track_Transaction and reloads the grid at once.
''' </summary>
Public Class FrmDisplay

    ''' <summary>
    ''' The timer callback runs on a thread-pool thread, so it only reaches the form through Invoke
    ''' in Show_Display.
    ''' </summary>
    Dim ThreadTimerCallBack As System.Threading.TimerCallback
    Dim ThreadTimer As System.Threading.Timer

    Dim Ctr_List As String = ""
    ''' <summary>
    ''' When True, a left click on the Status column opens the status menu. Otherwise the display is
    ''' view-only.
    ''' </summary>
    Dim is_Kitchen As Boolean = False
    ''' <summary>
    ''' Cell that was current just before the selection moved. It is set by Obj_RowLeave and by
    ''' Show_Data, and Obj_SelectionChanged reads it to tell which bill was left.
    ''' </summary>
    Dim Last_Cell As DataGridViewCell = Nothing

    ''' <summary>
    ''' Column names used everywhere to address grid cells by name, so the column order set in
    ''' DesignForm can change without touching Show_Data.
    ''' </summary>
    Dim FlexDisp_No As String = "FlexDisp_No"
    Dim FlexDisp_Sno As String = "FlexDisp_Sno"
    Dim FlexDisp_Refno As String = "FlexDisp_Refno"
    Dim FlexDisp_BillTime As String = "FlexDisp_BillTime"
    Dim FlexDisp_TimeElapsed As String = "FlexDisp_TimeElapsed"
    Dim FlexDisp_ItemName As String = "FlexDisp_ItemName"
    Dim FlexDisp_OrderType As String = "FlexDisp_OrderType"
    Dim FlexDisp_Qty As String = "FlexDisp_Qty"
    Dim FlexDisp_Status As String = "FlexDisp_Status"
    Dim FlexDisp_Status_Code As String = "FlexDisp_Status_Code"
    Dim FlexDisp_SourceType As String = "FlexDisp_SourceType"

    ''' <summary>
    ''' Must equal the number of columns configured in DesignForm, which sets up indices 0 to 10.
    ''' </summary>
    Dim FlexDisp_Cols As Integer = 11

    ' === Screen objects
    Dim Pan_Main As New Bp_Panel.Bp_Panel
    Dim BtnMin As New Button
    Dim BtnClose As New Button
    Dim ImgIco As New PictureBox
    Dim PanTop As New Panel
    Dim PanFill As New Panel
    Dim PanBottom As New Panel

    Dim MyDgv As New Bp_Dgv

    Dim LblRefresh As New Label
    Dim TxtRefresh As New Label
    Dim LblRefresh_1 As New Label
    Dim BtnRefresh As New Button
    Dim BtnExit As New Button

    Dim MnuHead As New ToolStrip

    ''' <summary>
    ''' Reads each argument as "mode;counters". For example "k;A" turns on kitchen mode and sets
    ''' Ctr_List to "A". A later argument with a second part overwrites Ctr_List, and nothing here
    ''' turns kitchen mode back off.
    ''' </summary>
    Private Sub Get_Command_Line()

        Dim Param As String
        Dim Params() As String

        For Each Param In My.Application.CommandLineArgs

            If Param = String.Empty Then Continue For

            Params = Split(Param, ";")

            ' The comparison ignores case, so both "K" and "k" select kitchen mode.
            If Params(0).ToString.ToUpper = ("K").ToUpper Then
                is_Kitchen = True
            End If

            If Params.Length > 1 Then
                Ctr_List = Trim(Params(1).ToString & "")
            End If

        Next Param

    End Sub

    ''' <summary>
    ''' The order matters: Ctr_List must be read before DesignForm, because DesignForm ends by
    ''' calling Show_Data.
    ''' </summary>
    Private Sub FrmDisplay_Load(sender As Object, e As System.EventArgs) Handles Me.Load

        Get_Command_Line()

        ' The theme is applied once with the current value, then again after the user's saved
        ' colour is loaded from Mast_Config_User.
        SetColor()

        Check_Regional_Date_Format()

        Get_App_Details()

        ' ==== Initialise control color schemes
        Def_MyColour = Val(Con.GetValue("select Cfg_value from Mast_Config_User where Cfg_KeyValue = 'DefColor'") & "")
        UserColourTheme = Def_MyColour

        ZendeNo.Mod_Variables.DllVar_Set_Def_MyColour(Def_MyColour)

        SetColor()

        DesignForm()

        ThreadTimerCallBack = New System.Threading.TimerCallback(AddressOf Show_Display)
        ' A due time of 0 fires the first tick at once, and the timer repeats every 1000 ms until
        ' ExitScreen stops it.
        ThreadTimer = New System.Threading.Timer(ThreadTimerCallBack, Nothing, 0, 1000)

    End Sub

    ''' <summary>
    ''' Builds the title bar, the refresh header, the exit footer and the grid, then the status menu
    ''' (which needs the grid as its parent). It sets the docking order and loads the first data.
    ''' </summary>
    Private Sub DesignForm()

        With Me
            .BackColor = UserColourTextBackColor
        End With

        With Pan_Main

            .Parent = Me
            .Name = "Pan_Main"

            .Dock = DockStyle.Top
            .Height = 23
            .BackColour1 = UserColourGridBackSelectColor
            .BackColour2 = UserColourBackColor
            .GradientMode = Drawing2D.LinearGradientMode.Horizontal

            ' The title text is painted, not held in a label, so Pan_Paint draws it on every
            ' repaint.
            AddHandler .Paint, AddressOf Pan_Paint

        End With

        With ImgIco

            .Parent = Pan_Main
            .Name = "ImgIco"

            .Height = Pan_Main.Height - 2
            .Width = .Height
            .Top = 1
            .Left = 1

            .BackColor = Color.Transparent
            .SizeMode = PictureBoxSizeMode.StretchImage
            .Image = My.Resources.Relax

        End With

        With BtnClose

            .Parent = Pan_Main
            .Name = "BtnClose"
            .Height = Pan_Main.Height - 2
            .Width = .Height
            .Top = 1
            ' Placed from the panel's current client width, anchored at the right edge with a
            ' 1-pixel margin.
            .Left = Pan_Main.ClientSize.Width - .Width - 1
            .Font = New Font("Verdana", 8, FontStyle.Bold)
            .BackColor = Color.Transparent
            .FlatStyle = FlatStyle.Flat
            .FlatAppearance.BorderSize = 0
            .FlatAppearance.MouseOverBackColor = Color.White
            .FlatAppearance.MouseDownBackColor = Pan_Main.BackColour2
            .TextImageRelation = TextImageRelation.ImageBeforeText
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = "X"
            .TabStop = False

            ' Close, minimise, refresh and exit all share Form_Minimize, which tells them apart by
            ' control Name. Each button therefore needs a distinct Name.
            AddHandler .Click, AddressOf Form_Minimize

        End With

        ' === Minimize
        With BtnMin

            .Parent = Pan_Main
            .Name = "BtnMin"
            .Height = BtnClose.Height
            .Width = .Height
            .Top = BtnClose.Top
            .Left = BtnClose.Left - .Width - 1
            .Font = BtnClose.Font
            .BackColor = BtnClose.BackColor
            .FlatStyle = BtnClose.FlatStyle
            .FlatAppearance.BorderSize = BtnClose.FlatAppearance.BorderSize
            .FlatAppearance.MouseOverBackColor = BtnClose.FlatAppearance.MouseOverBackColor
            .FlatAppearance.MouseDownBackColor = BtnClose.FlatAppearance.MouseDownBackColor
            .TextImageRelation = TextImageRelation.ImageBeforeText
            .TextAlign = ContentAlignment.MiddleCenter
            .Text = "_"
            .TabStop = False

            AddHandler .Click, AddressOf Form_Minimize

        End With

        With PanTop
            .Parent = Me
            .Height = 34
            .Padding = New Padding(10, 5, 10, 5)
            .Dock = DockStyle.Top
        End With

        ' === Top header
        With LblRefresh
            .Parent = PanTop
            .Text = "Refresh after"
            .TextAlign = ContentAlignment.MiddleLeft
            .AutoSize = True
            .Font = New Font("Verdana", 10, FontStyle.Italic)
            .Dock = DockStyle.Left
        End With

        With TxtRefresh
            .Parent = PanTop
            ' TxtRefresh is the countdown itself. Text holds the seconds left, and Tag holds the
            ' second-of-minute when the count was last updated, which Fill_Display compares with
            ' the clock.
            .Text = "5"
            .Tag = Now.Second
            .TextAlign = ContentAlignment.MiddleLeft
            .AutoSize = True
            .Font = New Font("Verdana", 10, FontStyle.Bold)
            .Dock = DockStyle.Left
        End With

        With LblRefresh_1
            .Parent = PanTop
            .Text = "seconds"
            .TextAlign = ContentAlignment.MiddleLeft
            .AutoSize = True
            .Font = New Font("Verdana", 10, FontStyle.Italic)
            .Dock = DockStyle.Left
        End With

        With BtnRefresh
            .Parent = PanTop
            .Name = "BtnRefresh"
            .Text = "Refresh"
            .TextAlign = ContentAlignment.MiddleCenter
            .AutoSize = True
            .Font = New Font("Verdana", 8, FontStyle.Bold)
            .Dock = DockStyle.Right
            AddHandler .Click, AddressOf Form_Minimize
        End With

        ' Each call moves a label to the front, giving front-to-back LblRefresh_1, TxtRefresh,
        ' LblRefresh, BtnRefresh. Docking runs from the back, so the labels read "Refresh after 5
        ' seconds" from left to right and the button sits on the right.
        PanTop.Controls.SetChildIndex(LblRefresh, 0)
        PanTop.Controls.SetChildIndex(TxtRefresh, 0)
        PanTop.Controls.SetChildIndex(LblRefresh_1, 0)

        With PanBottom
            .Parent = Me
            .Height = 34
            .Padding = New Padding(10, 5, 10, 5)
            .Dock = DockStyle.Bottom
        End With

        With BtnExit
            .Parent = PanBottom
            .Name = "BtnExit"
            .Text = "Exit"
            .TextAlign = ContentAlignment.MiddleCenter
            .AutoSize = True
            .Font = New Font("Verdana", 8, FontStyle.Bold)
            .Dock = DockStyle.Right
            AddHandler .Click, AddressOf Form_Minimize
        End With

        With PanFill
            .Parent = Me
            .Dock = DockStyle.Fill
        End With

        With MyDgv
            .Parent = PanFill
            .Name = "MyDgv"
            .Dock = DockStyle.Fill
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
            .EnableHeadersVisualStyles = False
            .ColumnHeadersDefaultCellStyle.Font = New Font("Verdana", 8, FontStyle.Bold)
            .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
            .CellBorderStyle = DataGridViewCellBorderStyle.None
            .BorderStyle = BorderStyle.None
            .Font = New Font("verdana", 10, FontStyle.Regular)
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToOrderColumns = False
            .AllowUserToResizeColumns = False
            .AllowUserToResizeRows = False
            ' Restrict_New_Rows, Enable_Cell_Formating, Track_Current_Row, Sno_Name and
            ' First_Column belong to Bp_Dgv. They are set here as the grid's own options.
            .Restrict_New_Rows = True
            .RowHeadersVisible = False
            .Enable_Cell_Formating = False

            .Track_Current_Row = False
            .ReadOnly = True
            .ScrollBars = ScrollBars.Both
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .StandardTab = True
            .ColumnHeadersDefaultCellStyle.BackColor = UserColourGridBackFixedColor
            .ColumnHeadersDefaultCellStyle.ForeColor = UserColourGridForeFixedColor
            .RowHeadersDefaultCellStyle.BackColor = UserColourTextBackColor
            .RowHeadersDefaultCellStyle.ForeColor = UserColourLabelForeColor
            .RowHeadersDefaultCellStyle.SelectionBackColor = UserColourBackColor
            .RowHeadersDefaultCellStyle.SelectionForeColor = UserColourLabelForeColor
            .RowsDefaultCellStyle.BackColor = UserColourTextBackColor
            .RowsDefaultCellStyle.SelectionBackColor = UserColourGridBackSelectColor
            .RowsDefaultCellStyle.SelectionForeColor = UserColourGridForeSelectColor
            .BackgroundColor = UserColourTextBackColor
            .GridColor = UserColourGridLineColor

            ' Widths below are fractions of the grid's width at this moment. Nothing in this form
            ' recalculates them if the window is resized later.
            .ColumnCount = FlexDisp_Cols

            .RowCount = 100
            ' Only the first of the 100 placeholder rows is shrunk. Show_Data clears all rows and
            ' rebuilds them anyway.
            .Rows(0).Height = .RowTemplate.MinimumHeight

            With .Columns(0)
                .Name = FlexDisp_Sno
                .HeaderText = ""
                .Width = MyDgv.Width * 0.05
                .SortMode = DataGridViewColumnSortMode.NotSortable
                .Tag = "DISABLED"
                ' A 1-point font makes the group number practically invisible. The value must
                ' still be stored, because Set_Color reads its parity to restore a bill's
                ' background.
                .DefaultCellStyle.Font = New Font("Arial", 1, FontStyle.Regular)
                .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            End With

            With .Columns(1)
                ' Hidden bill number. Every row of a bill (header, items, notes) carries it, and
                ' Set_Color and Obj_SelectionChanged group rows by it.
                .Name = FlexDisp_No
                .HeaderText = "No"
                .Visible = False
                .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            End With

            With .Columns(2)
                .Name = FlexDisp_Refno
                .HeaderText = "No"
                .Width = MyDgv.Width * 0.1
                .SortMode = DataGridViewColumnSortMode.NotSortable
                .Tag = "TABSTOP"
                .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            End With

            With .Columns(3)
                .Name = FlexDisp_BillTime
                .HeaderText = "BillTime"
                .Visible = False
                .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            End With

            With .Columns(4)
                .Name = FlexDisp_TimeElapsed
                .HeaderText = "Time"
                .Width = MyDgv.Width * 0.15
                .SortMode = DataGridViewColumnSortMode.NotSortable
                .Tag = "TABSTOP"
                .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            End With

            With .Columns(5)
                .Name = FlexDisp_Qty
                .HeaderText = "Qty"
                .Width = MyDgv.Width * 0.1
                .SortMode = DataGridViewColumnSortMode.NotSortable
                .Tag = "TABSTOP"
                .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            End With

            With .Columns(6)
                .Name = FlexDisp_ItemName
                .HeaderText = "Item Name"
                ' Restaurant types keep 45% (less 20 pixels) and show the Type column. Any other
                ' business type widens the item name to 55% and hides Type.
                .Width = MyDgv.Width * 0.45 - 20
                .SortMode = DataGridViewColumnSortMode.NotSortable
                .Tag = "TABSTOP"
                If Installed_Business_Type = Relax_Business_Type.Restaurant Or Installed_Business_Type = Relax_Business_Type.Bar_N_Restaurant Then

                Else
                    .Width = MyDgv.Width * 0.55 - 20
                End If
                .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            End With

            With .Columns(7)
                .Name = FlexDisp_OrderType
                .HeaderText = "Type"
                .Width = MyDgv.Width * 0.1
                .SortMode = DataGridViewColumnSortMode.NotSortable
                .Tag = "TABSTOP"
                If Installed_Business_Type = Relax_Business_Type.Restaurant Or Installed_Business_Type = Relax_Business_Type.Bar_N_Restaurant Then

                Else
                    .Visible = False
                End If
                .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            End With

            With .Columns(8)
                .Name = FlexDisp_Status
                .HeaderText = "Status"
                .Width = MyDgv.Width * 0.1
                .SortMode = DataGridViewColumnSortMode.NotSortable
                ' Status is the column the cursor is placed on after each reload, and it is the
                ' column whose click opens the status menu.
                .Tag = "TABSTOP READONLY"
                .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            End With

            With .Columns(9)
                .Name = FlexDisp_Status_Code
                .HeaderText = "StatusCode"
                .Visible = False
                .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            End With

            With .Columns(10)
                .Name = FlexDisp_SourceType
                .HeaderText = "SourceType"
                .Visible = False
                .HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            End With

            .Sno_Name = FlexDisp_Sno
            .First_Column = FlexDisp_Status

            ' MouseUp opens the status menu. RowLeave remembers the departing cell before
            ' SelectionChanged handles the move.
            AddHandler .MouseUp, AddressOf Obj_MouseUp
            AddHandler .RowLeave, AddressOf Obj_RowLeave
            AddHandler .SelectionChanged, AddressOf Obj_SelectionChanged

        End With

        ' Must follow the grid setup, because the menu strip is parented to MyDgv.
        Fill_Mast_Kitchen_Tracker()

        ' Each call brings a panel to the front, so the order from back to front becomes Pan_Main,
        ' PanTop, PanBottom, PanFill. Docking is applied from back to front in that order.
        Me.Controls.SetChildIndex(Pan_Main, 0)
        ' PanFill is brought to the front last so it docks after the top and bottom panels and
        ' fills only the space between them.
        Me.Controls.SetChildIndex(PanTop, 0)
        Me.Controls.SetChildIndex(PanBottom, 0)
        Me.Controls.SetChildIndex(PanFill, 0)

        Show_Data()

    End Sub

    ''' <summary>
    ''' Asks for confirmation unless Confirmed is True. Then it stops the timer and ends the
    ''' process.
    ''' </summary>
    Private Sub ExitScreen(Optional ByVal Confirmed As Boolean = False)

        If Confirmed = False Then
            ' Answering No leaves the form and timer running.
            If Bp_Confirm("Do you want to exit ?", "Exit", MessageBoxIcon.Question, Default_Exit_Screen, "Yes", "No") = MsgBoxResult.No Then Exit Sub
        End If

        ' === Clear the timer
        ThreadTimer.Change(-1, -1)

        End

    End Sub

    ''' <summary>
    ''' Opens the status menu at the mouse position, but only in kitchen mode and only for a left
    ''' click on the Status column. Any other click just hides an open menu.
    ''' </summary>
    Private Sub Obj_MouseUp(ByVal Sender As Object, ByVal e As MouseEventArgs)

        Try
            If is_Kitchen = False Then Exit Sub

            MnuHead.Visible = False

            If e.Button = MouseButtons.Left Then

                If MyDgv.Columns(MyDgv.CurrentCell.ColumnIndex).Name = FlexDisp_Status Then

                    With MnuHead
                        ' The cursor position is converted to grid coordinates, because the menu's
                        ' parent is the grid.
                        .Location = MyDgv.PointToClient(Cursor.Position)

                        ' This flips the menu to the left of the cursor if it would come within 30
                        ' pixels of the right edge. For example, a grid 800 wide, a menu 200 wide
                        ' and a click at x 650 gives 880 > 800, so Left becomes 440.
                        If .Left + .Width + 30 > MyDgv.Width Then
                            .Left = .Left - .Width - 10
                        End If

                        ' The menu is pushed up so its bottom stays at least 60 pixels above the
                        ' grid's lower edge.
                        If .Top + .Height + 60 > MyDgv.Height Then
                            .Top = MyDgv.Height - .Height - 60
                        End If

                        .Show()
                    End With

                End If

            End If


        Catch ex As Exception
            ShowErrorMsg(ex.Message, "DataGridView_SelectionChanged")
        End Try

    End Sub

    ''' <summary>
    ''' Makes the cursor move bill by bill. The bill left (from Last_Cell) loses its highlight and
    ''' the newly entered bill gets it.
    ''' </summary>
    Private Sub Obj_SelectionChanged(ByVal Sender As Object, ByVal e As System.EventArgs)

        Dim m_Bill_No1 As Long
        Dim m_Row1 As Integer
        Dim m_Bill_No2 As Long
        Dim m_Row2 As Integer
        Dim i As Integer

        Try

            With MyDgv

                If .CurrentCell Is Nothing Then Exit Sub

                ' Last_Cell is Nothing right after a reload, so a selection change during
                ' Show_Data does nothing here.
                If Last_Cell Is Nothing Then Exit Sub
                If Last_Cell.RowIndex < 0 Then Exit Sub

                ' The new row is in the same bill as the one just left, which happens when an
                ' arrow key moves within a bill's rows. The cursor is then carried on to the
                ' nearest row of another bill in the direction of travel.
                If Val(.Item(FlexDisp_No, .CurrentRow.Index).Value) = Val(.Item(FlexDisp_No, Last_Cell.RowIndex).Value) Then

                    m_Bill_No1 = Val(.Item(FlexDisp_No, Last_Cell.RowIndex).Value)
                    m_Row1 = Last_Cell.RowIndex

                    If .CurrentRow.Index < Last_Cell.RowIndex Then

                        ' For example, with bill 7 on rows 3–6 and a move from row 5 up to row 4,
                        ' this scans rows 4, 3, 2 and stops at row 2 (another bill). If it reaches
                        ' row 0 without finding another bill, nothing changes.
                        For i = .CurrentRow.Index To 0 Step -1
                            If m_Bill_No1 <> Val(.Item(FlexDisp_No, i).Value) Then

                                m_Bill_No2 = Val(.Item(FlexDisp_No, i).Value)
                                m_Row2 = i

                                Set_Color(m_Bill_No1, m_Row1, True)
                                Set_Color(m_Bill_No2, m_Row2, False)

                                .CurrentCell = .Item(FlexDisp_Status, i)

                                Exit For

                            End If
                        Next i

                    ElseIf .CurrentRow.Index > Last_Cell.RowIndex Then

                        ' The same search downwards. If only bill 7 rows or empty rows follow, no
                        ' other bill is found, and highlight and cursor stay as they are.
                        For i = .CurrentRow.Index To .RowCount - 1
                            If m_Bill_No1 <> Val(.Item(FlexDisp_No, i).Value) Then

                                m_Bill_No2 = Val(.Item(FlexDisp_No, i).Value)
                                m_Row2 = i

                                Set_Color(m_Bill_No1, m_Row1, True)
                                Set_Color(m_Bill_No2, m_Row2, False)

                                .CurrentCell = .Item(FlexDisp_Status, i)

                                Exit For

                            End If
                        Next i

                    End If

                Else

                    ' The move already landed in another bill, so the highlight is simply swapped
                    ' from the old bill to the new one.
                    m_Bill_No1 = Val(.Item(FlexDisp_No, Last_Cell.RowIndex).Value)
                    m_Row1 = Last_Cell.RowIndex
                    m_Bill_No2 = Val(.Item(FlexDisp_No, .CurrentRow.Index).Value)
                    m_Row2 = .CurrentRow.Index

                    Set_Color(m_Bill_No1, m_Row1, True)
                    Set_Color(m_Bill_No2, m_Row2, False)

                End If

            End With

        Catch ex As Exception
            ShowErrorMsg(ex.Message, "DataGridView_SelectionChanged")
        End Try

    End Sub

    ''' <summary>
    ''' Records the cell being left, so the following selection change can compare old and new
    ''' bills.
    ''' </summary>
    Private Sub Obj_RowLeave(ByVal Sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)

        Try
            With MyDgv
                If .CurrentCell Is Nothing Then Exit Sub
                Last_Cell = .CurrentCell
            End With
        Catch ex As Exception
            ShowErrorMsg(ex.Message, "Obj_RowLeave")
        End Try

    End Sub

    ''' <summary>
    ''' Click handler for the status buttons built in Fill_Mast_Kitchen_Tracker. Each button's Name
    ''' is a track code and its Tag is that status's closed flag.
    ''' </summary>
    Private Sub Obj_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        With sender
            Try
                ' Only a numeric Name passes, which the status buttons get from their track code.
                If IsNumeric(sender.name.ToString) Then

                    ' Updates every tracking row of the current bill, matched by source type and
                    ' bill number. Single quotes in the source type are doubled so the value stays
                    ' inside its SQL string literal.
                    Sql = "Update Tran_Track_Transaction" _
                        & " set Source_Tran_Sno = " & Val(sender.name & "") _
                        & ", Target_Tran_Qty = " & Val(sender.tag & "") _
                        & " where Source_Type = '" & Replace(MyDgv.Item(FlexDisp_SourceType, MyDgv.CurrentRow.Index).Value & "", "'", "''") _
                        & "' and Source_Tran_No = " & Val(MyDgv.Item(FlexDisp_No, MyDgv.CurrentRow.Index).Value & "")

                    Con.Execute(Sql)

                    MnuHead.Visible = False

                    ' Reloads at once so the new status and its colour appear without waiting for
                    ' the countdown.
                    Show_Data()

                End If

            Catch ex As Exception
                ShowErrorMsg(Me.Name, "Obj_Click", ex, "", MsgBoxStyle.Critical)
            End Try

        End With

    End Sub

    ''' <summary>
    ''' Colours the contiguous block of rows with the given bill number around RowIndex. With
    ''' Remove_colour False it uses the selection colours. With True it restores the bill's
    ''' alternating background.
    ''' </summary>
    Private Sub Set_Color(ByVal Bill_No As Long, ByVal RowIndex As Integer, ByVal Remove_colour As Boolean)

        Dim FillColor As Color
        Dim ForeColor As Color
        Dim i As Integer

        Try

            With MyDgv

                If Remove_colour = False Then
                    FillColor = UserColourGridBackSelectColor
                    ForeColor = UserColourGridForeSelectColor
                Else
                    ' An odd group number gives AlternateRow1 and an even one gives AlternateRow2.
                    ' This matches Show_Data, whose colour flag starts False for group 1 and flips
                    ' with each new group.
                    If Val(.Item(FlexDisp_Sno, RowIndex).Value) Mod 2 = 1 Then
                        FillColor = UserColourGridAlternateRow1Color
                        ForeColor = UserColourTextForeColor
                    Else
                        FillColor = UserColourGridAlternateRow2Color
                        ForeColor = UserColourTextForeColor
                    End If
                End If

                ' The scan upward and the scan downward each stop at the first row with a
                ' different bill, so only the bill's own adjacent rows change.
                For i = RowIndex To 0 Step -1
                    If Bill_No = Val(.Item(FlexDisp_No, i).Value) Then
                        .Rows(i).DefaultCellStyle.BackColor = FillColor
                        .Rows(i).DefaultCellStyle.ForeColor = ForeColor
                    Else
                        Exit For
                    End If
                Next

                For i = RowIndex To .RowCount - 1
                    If Bill_No = Val(.Item(FlexDisp_No, i).Value) Then
                        .Rows(i).DefaultCellStyle.BackColor = FillColor
                        .Rows(i).DefaultCellStyle.ForeColor = ForeColor
                    Else
                        Exit For
                    End If
                Next

            End With

        Catch ex As Exception
            ShowErrorMsg(ex.Message, "Set_Color")
        End Try

    End Sub

    ''' <summary>
    ''' Timer callback on a thread-pool thread. Invoke runs Fill_Display on the UI thread and waits
    ''' for it, and any exception from Invoke is dropped here.
    ''' </summary>
    Private Sub Show_Display()

        Try
            Me.Invoke(New MyDelegate(AddressOf Fill_Display))

        Catch ex As Exception

        End Try

    End Sub

    Private Delegate Sub MyDelegate()

    ''' <summary>
    ''' Counts the label down by the seconds passed since the last tick and reloads when it reaches
    ''' zero. Show_Data then resets the count to 5 through Reset_Time.
    ''' </summary>
    Private Sub Fill_Display()

        Dim ThreadTimerSecs As Integer
        Dim TxtRefreshSecs As Integer

        Try
            ThreadTimerSecs = Now.Second
            TxtRefreshSecs = TxtRefresh.Tag

            If TxtRefreshSecs <> ThreadTimerSecs Then
                ' This is the normal case within one minute. With Tag 10, now 12 and text 5, the
                ' text becomes 3.
                If TxtRefreshSecs < ThreadTimerSecs Then
                    TxtRefresh.Text = Val(TxtRefresh.Text) - (ThreadTimerSecs - TxtRefreshSecs)
                    TxtRefresh.Tag = ThreadTimerSecs
                ElseIf TxtRefreshSecs > ThreadTimerSecs Then
                    ' The minute wrapped. With Tag 58, now 2 and text 5, 2 + 60 − 58 = 4 seconds
                    ' passed, so the text becomes 1.
                    TxtRefresh.Text = Val(TxtRefresh.Text) - (ThreadTimerSecs + 60 - TxtRefreshSecs)
                    TxtRefresh.Tag = ThreadTimerSecs
                End If


                ' If Show_Data fails before reaching Reset_Time, the count stays at or below zero,
                ' so the next tick that sees a new second tries again.
                If Val(TxtRefresh.Text) <= 0 Then Show_Data()

            End If

        Catch ex As Exception
            ShowErrorMsg(ex.Message, "Fill_Display")
        End Try

    End Sub


    ''' <summary>
    ''' Rebuilds the whole grid from sp_kitchen_display. Each bill gets a tall header row with its
    ''' number, customer, type and coloured status. Below it come one row per item, with the elapsed
    ''' time on the first item, and an extra italic row for any item note. The previous cursor row
    ''' and scroll position are restored afterwards.
    ''' </summary>
    Private Sub Show_Data()

        Dim Kitchen_View As New DataView
        Dim dTable As New DataTable
        Dim sreader As SqlClient.SqlDataReader
        Dim f_Kitchen_Start As Boolean
        Dim m_Color As Boolean
        Dim i As Integer

        Dim Sno As Integer
        Dim Order_No As Long
        Dim PrevTime_Elapsed As Integer
        Dim CurrentGridRow As Integer

        Dim BillTime_Elapsed As String

        Try

            ' Cleared first so that selection events raised while rows are replaced return early
            ' in Obj_SelectionChanged.
            Last_Cell = Nothing

            sreader = Con.GetValue_Sp("sp_kitchen_display", "@Ctr", "varchar", Ctr_List & "")
            dTable.Load(sreader)

            Kitchen_View = New DataView(dTable, "", "", DataViewRowState.CurrentRows)

            With MyDgv

                CurrentGridRow = 0
                PrevTime_Elapsed = 0

                If .RowCount > 0 Then
                    CurrentGridRow = .CurrentRow.Index
                    ' PrevTime_Elapsed holds the first visible row index, not a time, so the
                    ' scroll position can be put back after the rebuild.
                    PrevTime_Elapsed = .FirstDisplayedScrollingRowIndex
                End If

                ' Leaving the current cell first: Mono raises RowLeave as the rows go, which would set
                ' Last_Cell to a removed row.
                .CurrentCell = Nothing
                Last_Cell = Nothing
                .RowCount = 0

                ' With no open orders the grid stays empty and only the countdown restarts.
                If Kitchen_View.Count = 0 Then
                    Reset_Time()
                    Exit Sub
                End If

                ' There is one row per query row to begin with, and more are appended as header
                ' and note rows push the index forward. For example, bill A with 2 items and bill
                ' B with 1 noted item gives 3 query rows but fills rows 0–5 and ends with RowCount
                ' 7, keeping one spare row at the end.
                .RowCount = Kitchen_View.Count

                i = 0
                Order_No = Val(Kitchen_View(0)("Bill_No") & "")
                f_Kitchen_Start = True
                Sno = 1

                For cnt = 0 To Kitchen_View.Count - 1

                    If i >= (.RowCount - 1) Then .RowCount = .RowCount + 1

                    ' A change of Bill_No starts a new group. The group number rises, the
                    ' background flag flips and the next row is written as a header.
                    If Val(Kitchen_View(cnt)("Bill_No") & "") <> Order_No Then
                        Sno = Sno + 1
                        Order_No = Val(Kitchen_View(cnt)("Bill_No") & "")
                        m_Color = Not m_Color
                        f_Kitchen_Start = True
                    End If

                    If f_Kitchen_Start Then

                        .Item(FlexDisp_Sno, i).Value = Sno
                        .Item(FlexDisp_No, i).Value = Val(Kitchen_View(cnt)("Bill_No") & "")
                        .Item(FlexDisp_Refno, i).Value = Val(Kitchen_View(cnt)("Bill_Ref_No") & "")
                        .Item(FlexDisp_SourceType, i).Value = Kitchen_View(cnt)("Source_Type")
                        .Item(FlexDisp_BillTime, i).Value = Kitchen_View(cnt)("Bill_Time")
                        ' On the header row the item-name column shows the customer name, and the
                        ' Time column shows the bill time as HH:mm.
                        .Item(FlexDisp_ItemName, i).Value = Kitchen_View(cnt)("Cust_Name") & ""
                        .Item(FlexDisp_OrderType, i).Value = Kitchen_View(cnt)("Order_Type_Name") & ""
                        .Item(FlexDisp_Status, i).Value = Kitchen_View(cnt)("Track_Name") & ""
                        .Item(FlexDisp_Status_Code, i).Value = Val(Kitchen_View(cnt)("Track_Code") & "")
                        .Item(FlexDisp_TimeElapsed, i).Value = Format(Kitchen_View(cnt)("Bill_Time"), "HH:mm")

                        If m_Color Then
                            .Rows(i).DefaultCellStyle.BackColor = UserColourGridAlternateRow2Color
                        Else
                            .Rows(i).DefaultCellStyle.BackColor = UserColourGridAlternateRow1Color
                        End If

                        .Item(FlexDisp_Refno, i).Style.Font = New Font("Verdana", 20, FontStyle.Bold)
                        .Item(FlexDisp_ItemName, i).Style.Font = New Font("Verdana", 18, FontStyle.Bold)

                        .Item(FlexDisp_OrderType, i).Style.Font = New Font("Verdana", 12, FontStyle.Bold)
                        .Item(FlexDisp_Status, i).Style.Font = New Font("Verdana", 12, FontStyle.Bold)

                        With .Item(FlexDisp_Status, i)

                            ' Status text colour follows the track code for codes 1 to 4. Any
                            ' other code keeps the grid's default colour.
                            If Val(Kitchen_View(cnt)("Track_Code") & "") = 1 Then

                                .Style.ForeColor = Color.FromArgb(100, 0, 0)
                            ElseIf Val(Kitchen_View(cnt)("Track_Code") & "") = 2 Then
                                .Style.ForeColor = Color.FromArgb(200, 200, 0)
                            ElseIf Val(Kitchen_View(cnt)("Track_Code") & "") = 3 Then
                                .Style.ForeColor = Color.FromArgb(0, 100, 0)
                            ElseIf Val(Kitchen_View(cnt)("Track_Code") & "") = 4 Then
                                .Style.ForeColor = UserColourGridForeColor
                            End If

                        End With

                        ' Header rows are 56 pixels high to fit the large reference number. Item
                        ' rows below are 25.
                        .Rows(i).Height = 56

                        i = i + 1

                        ' Keeps a spare row after the header, so the item row written next always
                        ' exists.
                        If i = .RowCount - 1 Then .RowCount = .RowCount + 1

                    End If

                    If f_Kitchen_Start Then

                        ' Runs for the first item of each bill only, and writes into the item row
                        ' at index i, just below the header. An elapsed time formatted as "01:25"
                        ' shows as "01 Hrs 25 Mins passed".
                        BillTime_Elapsed = Format(CDate(GetSqlDateTime_Elapsed(CDate(Kitchen_View(cnt)("Bill_Time")))), "HH:mm")

                        With .Item(FlexDisp_TimeElapsed, i)
                            .Value = Split(Trim(BillTime_Elapsed), ":")(0) & " Hrs " & Split(Trim(BillTime_Elapsed), ":")(1) & " Mins passed"
                            .Style.Font = New Font("Verdana", 9, FontStyle.Bold)
                        End With

                    End If

                    ' Every item row repeats the group number and bill number, so grouping and
                    ' colouring work on any row of the bill.
                    .Item(FlexDisp_Sno, i).Value = Sno
                    .Item(FlexDisp_No, i).Value = Val(Kitchen_View(cnt)("Bill_No") & "")
                    .Item(FlexDisp_SourceType, i).Value = Kitchen_View(cnt)("Source_Type")
                    .Item(FlexDisp_ItemName, i).Value = Kitchen_View(cnt)("Item_Name") & ""
                    .Item(FlexDisp_Qty, i).Value = Format(Val(Kitchen_View(cnt)("Bill_Qty") & ""), "#0")

                    If m_Color Then
                        .Rows(i).DefaultCellStyle.BackColor = UserColourGridAlternateRow2Color
                    Else
                        .Rows(i).DefaultCellStyle.BackColor = UserColourGridAlternateRow1Color
                    End If

                    .Rows(i).Height = 25

                    i = i + 1

                    ' A note gets its own row directly under its item, tagged with the same group
                    ' and bill number.
                    If Kitchen_View(cnt)("DBill_Note") <> "" Then

                        If i = .RowCount - 1 Then .RowCount = .RowCount + 1

                        .Item(FlexDisp_Sno, i).Value = Sno
                        .Item(FlexDisp_No, i).Value = Val(Kitchen_View(cnt)("Bill_No") & "")
                        .Item(FlexDisp_ItemName, i).Value = Kitchen_View(cnt)("DBill_Note")

                        .Item(FlexDisp_ItemName, i).Style.Font = New Font("Verdana", 12, FontStyle.Bold Or FontStyle.Italic)

                        If m_Color Then
                            .Rows(i).DefaultCellStyle.BackColor = UserColourGridAlternateRow2Color
                        Else
                            .Rows(i).DefaultCellStyle.BackColor = UserColourGridAlternateRow1Color
                        End If

                        i = i + 1

                    End If

                    ' Only the first query row of a bill produces the header and the elapsed time.
                    ' Later items of the same bill add just their own rows.
                    f_Kitchen_Start = False

                Next cnt

                ' The cursor returns to the row it was on if that row still exists, otherwise to
                ' the first row.
                If .RowCount - 1 > CurrentGridRow Then
                    .CurrentCell = .Item(FlexDisp_Status, CurrentGridRow)
                Else
                    .CurrentCell = .Item(FlexDisp_Status, 0)
                End If

                If .RowCount - 1 > PrevTime_Elapsed Then
                    .FirstDisplayedScrollingRowIndex = PrevTime_Elapsed
                End If

                ' This scrolls past the nearly invisible group-number column so the reference
                ' number is the first visible column.
                .FirstDisplayedScrollingColumnIndex = .Columns(FlexDisp_Refno).Index

                ' Last_Cell was still Nothing when CurrentCell was set above, so the selection
                ' handler did nothing. The current bill is therefore recorded and highlighted
                ' here.
                Last_Cell = .CurrentCell

                Set_Color(Val(.Item(FlexDisp_No, .CurrentCell.RowIndex).Value), .CurrentCell.RowIndex, False)

                .Focus()

                Reset_Time()

            End With

        Catch ex As Exception
            ShowErrorMsg(ex.Message, "Show_Data")
        End Try

    End Sub

    ''' <summary>
    ''' Restarts the 5-second countdown from the current second of the minute.
    ''' </summary>
    Private Sub Reset_Time()
        TxtRefresh.Text = 5
        TxtRefresh.Tag = Now.Second
    End Sub

    ''' <summary>
    ''' Builds the status menu: a large "Status" title, a separator, then one button per
    ''' Mast_Kitchen_Tracker row. Each button stores its track code in Name and its closed flag in
    ''' Tag, both read by Obj_Click.
    ''' </summary>
    Private Sub Fill_Mast_Kitchen_Tracker()

        Dim Dv As New DataView
        Dim ToolStripButton1 As New ToolStripButton
        Dim Renderer As Cls_MenuRender
        Dim Tmp_Label As ToolStripLabel

        Try

            Renderer = New Cls_MenuRender
            Renderer.PercOfDarkColor = 0.75
            Renderer.PercOfLightColor = 0
            Renderer.BackColor = UserColourGridBackSelectColor

            With MnuHead

                .Name = "MnuHead"
                .Parent = MyDgv
                .Dock = DockStyle.None
                .Renderer = Renderer
                .GripStyle = ToolStripGripStyle.Hidden
                .CanOverflow = False
                .LayoutStyle = ToolStripLayoutStyle.VerticalStackWithOverflow
                .AutoSize = True
                .Visible = False

                Tmp_Label = New ToolStripLabel
                With Tmp_Label
                    .Text = "Status"
                    .Name = "Status"
                    .Tag = 0
                    .AutoSize = True
                    .Font = New Font("Verdaba", 40, FontStyle.Bold)
                End With
                MnuHead.Items.Add(Tmp_Label)
                MnuHead.Items.Add(New ToolStripSeparator)


                Sql = "Select * from Mast_Kitchen_Tracker"

                ' The cached table is dropped before it is filled, so a repeated call does not add
                ' to rows already loaded.
                Con.Remove_DataTable("Fill_Mast_Kitchen_Tracker", False)
                Con.Fill_DataSet(Sql, "Fill_Mast_Kitchen_Tracker", False)

                Dv = New DataView(Con.Con_DataSet.Tables("Fill_Mast_Kitchen_Tracker"), "", "", DataViewRowState.CurrentRows)

                For i As Integer = 0 To Dv.Count - 1

                    ToolStripButton1 = New ToolStripButton

                    With ToolStripButton1
                        .Text = Dv(i)("Track_Name")
                        .Name = Val(Dv(i)("Track_Code") & "")
                        .Tag = Val(Dv(i)("Track_isClosed") & "")
                        .AutoSize = True

                        .Font = New Font("Verdaba", 20, FontStyle.Regular)

                        ' Button text colours by track code follow the grid's status colouring for
                        ' codes 1 to 4, but with brighter values for codes 2 and 3.
                        If Val(Dv(i)("Track_Code") & "") = 1 Then

                            .ForeColor = Color.FromArgb(100, 0, 0)

                        ElseIf Val(Dv(i)("Track_Code") & "") = 2 Then
                            .ForeColor = Color.FromArgb(255, 255, 0)

                        ElseIf Val(Dv(i)("Track_Code") & "") = 3 Then
                            .ForeColor = Color.FromArgb(0, 255, 0)
                        ElseIf Val(Dv(i)("Track_Code") & "") = 4 Then
                            .ForeColor = UserColourTextBackColor
                        End If

                        AddHandler .Click, AddressOf Obj_Click

                    End With

                    MnuHead.Items.Add(ToolStripButton1)

                Next

                ' Mono doesn't size an AutoSize strip that isn't docked: it takes the size its items ask for.
                .Size = .GetPreferredSize(Size.Empty)

            End With

        Catch ex As Exception
            ShowErrorMsg(ex.Message, "Fill_Mast_Kitchen_Tracker")
        End Try

    End Sub

    ''' <summary>
    ''' Draws the title in black, then in white one pixel to the left and one pixel up, which gives
    ''' the white text a drop shadow. The vertical position centres the font height in the title
    ''' bar.
    ''' </summary>
    Private Sub Pan_Paint(ByVal sender As Object, ByVal e As PaintEventArgs)

        Using sf As New StringFormat

            sf.Alignment = StringAlignment.Near
            sf.LineAlignment = StringAlignment.Near

            Dim str As String = " Relax Display" & " [" & InstComp_Name.ToUpper & "]"

            Using TitleFont As New Font("Verdana", 8, FontStyle.Bold, GraphicsUnit.Point, 0)
                e.Graphics.DrawString(str, TitleFont, Brushes.Black, ImgIco.Left + ImgIco.Width + 1, (Pan_Main.ClientSize.Height - TitleFont.Height) / 2, sf)
                e.Graphics.DrawString(str, TitleFont, Brushes.White, ImgIco.Left + ImgIco.Width, (Pan_Main.ClientSize.Height - TitleFont.Height) / 2 - 1, sf)
            End Using

        End Using

    End Sub


    ''' <summary>
    ''' Shared click handler for the title-bar, refresh and exit buttons, choosing the action by the
    ''' clicked button's Name.
    ''' </summary>
    Private Sub Form_Minimize(ByVal sender As Object, ByVal e As System.EventArgs)

        Try
            With CType(sender, Button)

                If .Name = BtnMin.Name Then
                    WindowState = FormWindowState.Minimized

                ElseIf .Name = BtnClose.Name Then
                    ' The close and exit buttons both ask for confirmation, because ExitScreen is
                    ' called without Confirmed.
                    ExitScreen()

                ElseIf .Name = BtnRefresh.Name Then
                    ' The menu is hidden before the reload, because the rows it was opened for are
                    ' rebuilt.
                    MnuHead.Visible = False
                    Show_Data()

                ElseIf .Name = BtnExit.Name Then
                    ExitScreen()

                End If

            End With

        Catch ex As Exception
            ShowErrorMsg(ex.Message, "Form_Minimize")
        End Try

    End Sub

End Class
