''' <summary>
''' Shows and records crate movements for one customer. The caller sets Cust_Code and Cust_Name
''' before the form is shown, and OnShown copies them into the text boxes and loads the ledger.
''' Fill_Crate_Data queries Out_Crate for three things: an opening total before the From date, a
''' closing total up to the To date, and the rows in between. It splits each signed Out_Qty into an
''' issue or a return and keeps a running balance. Changing either date reloads the grid, and the
''' Update button is enabled only while the issue or return box holds a nonzero number. Update_Crate
''' validates the inputs and writes one entry inside a transaction; on success Clearall(True)
''' empties the quantity boxes and reloads the ledger.
''' </summary>
Public Class Cls_CrateStatus

    ''' <summary>
    ''' Only read in OnShown, so it must be set before the form is shown; a value of 0 leaves
    ''' Txt_Cust_Code at zero, and then Fill_Crate_Data and Update_Crate both stop early.
    ''' </summary>
    Private Prop_Cust_Code As Long
    Private Prop_Cust_Name As String

    Public Property Cust_Code() As Long
        Get
            Cust_Code = Prop_Cust_Code
        End Get
        Set(ByVal value As Long)
            Prop_Cust_Code = value
        End Set
    End Property
    Public Property Cust_Name() As String
        Get
            Cust_Name = Prop_Cust_Name
        End Get
        Set(ByVal value As String)
            Prop_Cust_Name = value
        End Set
    End Property

    ''' <summary>
    ''' Fixed-size window without a control box, so the title bar has no close button and, in this
    ''' code, the form is closed through BtnExit and its confirmation.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        Me.FormBorderStyle = FormBorderStyle.FixedSingle
        Me.WindowState = FormWindowState.Normal
        Me.StartPosition = FormStartPosition.CenterScreen

        Me.Width = 700
        Me.Height = 600
        Me.Font = New System.Drawing.Font("Verdana", 8, FontStyle.Regular)
        Me.Icon = Nothing
        Me.Text = "Crate Status"
        Me.ControlBox = False
    End Sub
    ''' <summary>
    ''' DesignForm parents and places every control on the form before SetThemes receives the form.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)

        DesignForm()
        Call SetThemes(Me, True, True)
        MyBase.OnLoad(e)
    End Sub
    Protected Overrides Sub OnShown(ByVal e As System.EventArgs)

        ' Txt_Cust_Code gets its value here, after the layout is built, so the Fill_Crate_Data
        ' call at the end of this method is the first one that passes its zero-customer check.
        Txt_Cust_Code.Text = Prop_Cust_Code
        Txt_Cust_Name.Text = Prop_Cust_Name

        ' Button colours are set again here, after SetThemes has already run in OnLoad, so these
        ' are the values left in place.
        With BtnExit
            .FlatStyle = FlatStyle.Standard
            .BackColor = UserColourTextBackColor
            .ForeColor = UserColourTextForeColor
        End With

        With BtnUpdate
            .FlatStyle = FlatStyle.Standard
            .BackColor = UserColourTextBackColor
            .ForeColor = UserColourTextForeColor
        End With
        ' Grid borders are likewise reapplied after theming.
        DgvStatus.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
        DgvStatus.CellBorderStyle = DataGridViewCellBorderStyle.None
        Txt_Rec.Focus()

        Fill_Crate_Data()
        MyBase.OnShown(e)
    End Sub
    ''' <summary>
    ''' Answering No returns with the form still open; otherwise the form is closed and disposed.
    ''' </summary>
    Private Sub ExitScreen()
        If Bp_Confirm("Do you want to exit ?", "Exit", MessageBoxIcon.Question, Default_Exit_Screen, "Yes", "No") = MsgBoxResult.No Then Exit Sub
        Me.Close()
        Me.Dispose()
    End Sub
    ''' <summary>
    ''' Confirmed = True skips the question; the successful update path uses this so the screen
    ''' resets without asking.
    ''' </summary>
    Private Sub Clearall(ByVal Confirmed As Boolean)
        Try
            If Not Confirmed Then
                If Bp_Confirm("Do you want to clear the screen ?", "Clear", MessageBoxIcon.Question, Default_Exit_Screen, "Yes", "No") = MsgBoxResult.No Then Exit Sub
            End If
            ' Clearing both quantity boxes raises Obj_TextChanged, which sees both at zero and
            ' disables BtnUpdate again; the remark and both dates are kept for the next entry.
            Txt_Iss.Text = ""
            Txt_Rec.Text = ""
            Txt_Rec.Focus()

            Fill_Crate_Data()
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "DesignForm", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the whole layout in code, with each control sized and placed from controls set
    ''' earlier, so the order of these blocks matters. Rows are 24 px tall and stack from top 10:
    ''' period at 10, customer at 34, issue at 58, return at 82, remark at 106. Inputs start at x =
    ''' 130, right after the 120 px labels.
    ''' </summary>
    Private Sub DesignForm()
        Try
            With Lbl_Period
                .Parent = Me
                .Name = "Lbl_Period"
                .Left = 10
                .Top = 10
                .Height = 24
                .Width = 120
                .TextAlign = ContentAlignment.MiddleRight
                .Text = "&1. Period"
                .BackColor = Color.Transparent
                .ForeColor = UserColourLabelForeColor
            End With

            ' Value is set before the handlers are attached, so setting the starting date here
            ' does not trigger a reload.
            With Dtp_From_Dt
                .Parent = Me
                .Name = "Dtp_From_Dt"
                .Left = Lbl_Period.Left + Lbl_Period.Width
                .Top = Lbl_Period.Top
                .Height = Lbl_Period.Height
                .Width = 150
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = "dd/MM/yyyy"
                .Value = GetSqlDate()
                .BackColor = UserColourTextBackColor
                .ForeColor = UserColourTextForeColor

                AddHandler .KeyDown, AddressOf Obj_Keydown
                AddHandler .ValueChanged, AddressOf Obj_ValueChanged
            End With

            ' The To date starts equal to the From date, so the first view covers a single day.
            With Dtp_To_Dt
                .Parent = Me
                .Name = "Dtp_To_Dt"
                .Left = Dtp_From_Dt.Left + Dtp_From_Dt.Width + 2
                .Top = Dtp_From_Dt.Top
                .Height = Dtp_From_Dt.Height
                .Width = Dtp_From_Dt.Width
                .Format = Dtp_From_Dt.Format
                .CustomFormat = Dtp_From_Dt.CustomFormat
                .Value = Dtp_From_Dt.Value
                .BackColor = UserColourTextBackColor
                .ForeColor = UserColourTextForeColor
                AddHandler .KeyDown, AddressOf Obj_Keydown
                AddHandler .ValueChanged, AddressOf Obj_ValueChanged
            End With

            With Lbl_Cust_Name
                .Parent = Me
                .Name = "Lbl_Cust_Name"
                .Left = Lbl_Period.Left
                .Top = Lbl_Period.Top + Lbl_Period.Height + 0
                .Height = Lbl_Period.Height
                .Width = Lbl_Period.Width
                .TextAlign = Lbl_Period.TextAlign
                .Text = "Customer Name"
                .BackColor = Lbl_Period.BackColor
                .ForeColor = Lbl_Period.ForeColor
            End With

            With Txt_Cust_Name
                .Parent = Me
                .Name = "Txt_Cust_Name"
                .Left = Dtp_From_Dt.Left
                .Top = Lbl_Cust_Name.Top
                .Height = Lbl_Cust_Name.Height
                ' Width leaves a right margin equal to the 10 px left margin: client width minus
                ' 130 minus 10.
                .Width = Me.ClientSize.Width - Txt_Cust_Name.Left - Lbl_Cust_Name.Left
                .TextAlign = HorizontalAlignment.Left
                .Text = ""
                .ReadOnly = True
                .TabStop = False
                .BackColor = UserColourTextBackColor
                .ForeColor = UserColourTextForeColor
            End With

            With Lbl_Iss
                .Parent = Me
                .Name = "Lbl_Iss"
                .Left = Lbl_Period.Left
                .Top = Lbl_Cust_Name.Top + Lbl_Cust_Name.Height + 0
                .Height = Lbl_Period.Height
                .Width = Lbl_Period.Width
                .TextAlign = Lbl_Period.TextAlign
                .Text = "Issue"
                .BackColor = Lbl_Period.BackColor
                .ForeColor = Lbl_Period.ForeColor
            End With

            With Txt_Iss
                .Parent = Me
                .Name = "Txt_Iss"
                .Left = Txt_Cust_Name.Left
                .Top = Lbl_Iss.Top
                .Height = Txt_Cust_Name.Height
                .Width = Dtp_From_Dt.Width
                .MaimumValue = 1000
                .Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Currency
                .TextAlign = HorizontalAlignment.Center
                .Text = ""
                .BackColor = Txt_Cust_Name.BackColor
                .ForeColor = Txt_Cust_Name.ForeColor
                AddHandler .TextChanged, AddressOf Obj_TextChanged

            End With

            With Lbl_Rec
                .Parent = Me
                .Name = "Lbl_Rec"
                .Left = Lbl_Period.Left
                .Top = Lbl_Iss.Top + Lbl_Iss.Height + 0
                .Height = Lbl_Period.Height
                .Width = Lbl_Period.Width
                .TextAlign = Lbl_Period.TextAlign
                .Text = "(-) Return"
                .BackColor = Lbl_Period.BackColor
                .ForeColor = Lbl_Period.ForeColor
            End With

            With Txt_Rec
                .Parent = Me
                .Name = "Txt_Rec"
                .Left = Txt_Cust_Name.Left
                .Top = Lbl_Rec.Top
                .Height = Txt_Cust_Name.Height
                .Width = Dtp_From_Dt.Width
                .MaimumValue = 1000
                .Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Currency
                .TextAlign = Txt_Iss.TextAlign
                .Text = ""
                .BackColor = Txt_Cust_Name.BackColor
                .ForeColor = Txt_Cust_Name.ForeColor
                AddHandler .TextChanged, AddressOf Obj_TextChanged


            End With
            With Lbl_Remark
                .Parent = Me
                .Name = "Lbl_Remark"
                .Left = Lbl_Period.Left
                .Top = Lbl_Rec.Top + Lbl_Rec.Height
                .Height = Lbl_Period.Height
                .Width = Lbl_Period.Width
                .TextAlign = Lbl_Period.TextAlign
                .Text = "Remark"
                .BackColor = Lbl_Period.BackColor
                .ForeColor = Lbl_Period.ForeColor
            End With

            With Txt_Remark
                .Parent = Me
                .Name = "Txt_Remark"
                .Left = Txt_Cust_Name.Left
                .Top = Lbl_Remark.Top
                .Height = Txt_Cust_Name.Height
                .Width = Txt_Cust_Name.Width
                .MaxLength = 50
                .Format = ZendeNo.Bp_TextBox.Bp_Text_Format.Normal
                .TextAlign = Txt_Cust_Name.TextAlign
                .Text = ""
                .BackColor = Txt_Cust_Name.BackColor
                .ForeColor = Txt_Cust_Name.ForeColor
            End With

            ' Read-only ledger grid with no user row edits, resizing or reordering, so its rows
            ' always come from Fill_Crate_Data.
            With DgvStatus
                .Parent = Me
                .Name = "DgvStatus"
                .ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                .AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.None
                .EnableHeadersVisualStyles = False
                .ColumnHeadersHeight = 40
                .ColumnHeadersDefaultCellStyle.Font = New System.Drawing.Font("Verdana", 9, System.Drawing.FontStyle.Bold)
                .ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
                .CellBorderStyle = DataGridViewCellBorderStyle.None
                .BorderStyle = System.Windows.Forms.BorderStyle.None
                .Font = New System.Drawing.Font("verdana", 9, System.Drawing.FontStyle.Regular)
                .MultiSelect = False
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToOrderColumns = False
                .AllowUserToResizeColumns = False
                .AllowUserToResizeRows = False
                .RowHeadersVisible = False
                .RowTemplate.MinimumHeight = 30
                .ScrollBars = ScrollBars.None
                .StandardTab = True
                .Track_Current_Row = True
                ' The 30 px gap above the grid leaves room for the opening total placed there.
                .Top = Lbl_Remark.Top + Lbl_Remark.Height + 30
                .Left = Lbl_Period.Left
                ' The grid spans the client width less 10 px on each side and stops 30 px above
                ' the bottom, leaving room for the balance row and the buttons.
                .Width = Me.ClientSize.Width - .Left * 2
                .Height = Me.ClientSize.Height - .Top - 30
                .ReadOnly = True

                .ColumnCount = 6

                ' Column fractions are 0.05 + 0.15 + 0.5 + 0.1 × 3 = 1.0, so the columns fill the
                ' grid width; for a 660 px grid that gives 33, 99, 330, 66, 66 and 66 px.
                With .Columns(0)
                    .Name = "sno"
                    .HeaderText = "Sno"
                    .Tag = "DISABLED"
                    .Width = DgvStatus.Width * 0.05
                    .HeaderCell.Style.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                End With

                With .Columns(1)
                    .Name = "date"
                    .HeaderText = "Date"
                    .Tag = "TABSTOPREADONLY"
                    .Width = DgvStatus.Width * 0.15
                    .HeaderCell.Style.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                End With


                With .Columns(2)
                    .Name = "ref"
                    .HeaderText = "Reference"
                    .Tag = "TABSTOPREADONLY"
                    .Width = DgvStatus.Width * 0.5
                    .HeaderCell.Style.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                    .DefaultCellStyle.Font = New System.Drawing.Font("Verdana", 8, System.Drawing.FontStyle.Italic)
                End With

                With .Columns(3)
                    .Name = "issue"
                    .HeaderText = "Issue"
                    .Tag = "TABSTOPREADONLY"
                    .Width = DgvStatus.Width * 0.1
                    .HeaderCell.Style.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
                    .DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
                End With

                With .Columns(4)
                    .Name = "return"
                    .HeaderText = "Return"
                    .Tag = "TABSTOPREADONLY"
                    .Width = DgvStatus.Width * 0.1
                    .HeaderCell.Style.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
                    .DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
                    ' Returns are shown in red; issues keep the default colour.
                    .DefaultCellStyle.ForeColor = Color.Red
                End With

                With .Columns(5)
                    .Name = "balance"
                    .HeaderText = "Balance"
                    .Tag = "TABSTOPREADONLY"
                    .Width = DgvStatus.Width * 0.1
                    .HeaderCell.Style.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
                    .DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
                    .DefaultCellStyle.Font = New System.Drawing.Font("Verdana", 9, System.Drawing.FontStyle.Bold)
                End With
                .Sno_Name = "sno"
                .First_Column = "issue"
            End With

            ' Left is the grid's right edge minus the balance column width, and Top is 5 px above
            ' the grid. Because the columns fill the width and balance is last, the opening total
            ' sits directly over the balance column.
            With Txt_Opn
                .Parent = Me
                .Name = "Txt_Opn"
                .Width = DgvStatus.Columns("balance").Width
                .Left = DgvStatus.Left + DgvStatus.Width - .Width
                .Height = Txt_Cust_Name.Height
                .Top = DgvStatus.Top - .Height - 5
                .TextAlign = ContentAlignment.MiddleCenter
                .Text = ""
                .Font = New System.Drawing.Font("Verdana", 10, System.Drawing.FontStyle.Bold)
                .BackColor = Lbl_Rec.BackColor
                .ForeColor = Color.Red
            End With
            ' Placed immediately left of Txt_Opn, so this block must run after Txt_Opn is
            ' positioned.
            With Lbl_Opn
                .Parent = Me
                .Name = "Lbl_Opn"
                .Width = Lbl_Period.Width
                .Left = Txt_Opn.Left - .Width
                .Top = Txt_Opn.Top - 2
                .Height = Lbl_Period.Height
                .TextAlign = Lbl_Period.TextAlign
                .Text = "Opening : "
                .BackColor = Lbl_Period.BackColor
                .ForeColor = Lbl_Period.ForeColor
            End With
            ' Mirrors Txt_Opn 5 px below the grid, so the closing total lines up under the balance
            ' column.
            With Txt_Bal
                .Parent = Me
                .Name = "Txt_Bal"
                .Top = DgvStatus.Top + DgvStatus.Height + 5
                .Left = Txt_Opn.Left
                .Width = Txt_Opn.Width
                .Height = Txt_Opn.Height
                .TextAlign = Txt_Opn.TextAlign
                .Text = ""
                .Font = Txt_Opn.Font
                .BackColor = Txt_Opn.BackColor
                .ForeColor = Txt_Opn.ForeColor
            End With
            With Lbl_Bal
                .Parent = Me
                .Name = "Lbl_Bal"
                .Top = Txt_Bal.Top - 2
                .Left = Lbl_Opn.Left
                .Width = Lbl_Opn.Width
                .Height = Lbl_Period.Height
                .TextAlign = System.Drawing.ContentAlignment.MiddleRight
                .Text = "Balance : "
                .BackColor = Lbl_Period.BackColor
                .ForeColor = Lbl_Period.ForeColor
            End With

            ' Shares the row of the balance line; it starts disabled until Obj_TextChanged sees a
            ' nonzero quantity.
            With BtnUpdate
                .Parent = Me
                .Name = "BtnUpdate"
                .Top = Lbl_Bal.Top
                .Left = 10
                .Width = 120
                .Height = Lbl_Period.Height
                .Font = New System.Drawing.Font("Verdana", 8, System.Drawing.FontStyle.Bold)
                .TextAlign = ContentAlignment.MiddleCenter
                .Text = "&1. Update"
                .Enabled = False
                .BackColor = Txt_Iss.BackColor
                .ForeColor = Txt_Iss.ForeColor

                AddHandler .Click, AddressOf Obj_Click
            End With

            With BtnExit
                .Parent = Me
                .Name = "BtnExit"
                .Top = BtnUpdate.Top
                .Left = BtnUpdate.Left + BtnUpdate.Width + 10
                .Width = BtnUpdate.Width
                .Height = BtnUpdate.Height
                .Font = BtnUpdate.Font
                .TextAlign = BtnUpdate.TextAlign
                .Text = "&2. Exit"
                .BackColor = BtnUpdate.BackColor
                .ForeColor = BtnUpdate.ForeColor
                AddHandler .Click, AddressOf Obj_Click
            End With


        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "DesignForm", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    Private Sub Obj_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            With sender
                ' The button is first disabled and then enabled if either box is nonzero. For
                ' example, issue "" and return "5" give Val 0 and 5, so the button is enabled;
                ' with both blank it stays disabled.
                If .name = Txt_Iss.Name Or .name = Txt_Rec.Name Then
                    BtnUpdate.Enabled = False
                    If Not Val(Txt_Iss.Text) = 0 Or Not Val(Txt_Rec.Text) = 0 Then
                        BtnUpdate.Enabled = True
                    End If
                End If
            End With
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Obj_TextChanged", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    Private Sub Obj_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            With sender
                ' Either date change reloads the opening total, closing total and rows for the new
                ' range.
                If .name = Dtp_From_Dt.Name Or .name = Dtp_To_Dt.Name Then
                    Call Fill_Crate_Data()
                End If
            End With
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Obj_ValueChanged", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    Private Sub Obj_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            With sender
                ' The screen is reset only when Update_Crate reports a committed insert; on
                ' failure the entered values stay for correction.
                If .name = BtnUpdate.Name Then
                    If Update_Crate() Then
                        Clearall(True)
                    End If
                ElseIf .name = BtnExit.Name Then
                    ExitScreen()
                    Exit Sub
                End If
            End With
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Obj_Click", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    Private Sub Obj_Keydown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Try
            With sender
                ' Enter on a date picker is turned into Tab so focus moves on to the next control.
                If .name = Dtp_From_Dt.Name Or .name = Dtp_To_Dt.Name Then
                    If e.KeyCode = Keys.Enter Then
                        SendKeys.Send("{tab}")
                    End If
                End If
            End With
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Obj_Click", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    Private Sub Fill_Crate_Data()
        Dim SQL As String = ""
        Dim ls_Value As String
        Dim LDV_FillOut As New DataView
        Dim GrandTotal As Double
        Try
            ' With no customer loaded, the grid and totals are left as they are.
            If Val(Txt_Cust_Code.Text) = 0 Then Exit Sub
            Txt_Opn.Text = ""
            Txt_Bal.Text = ""

            ' Opening total is the sum of all signed quantities strictly before the From date;
            ' issues are positive and returns negative.
            SQL = "Select SUM(out_qty) as out_qty "
            SQL = SQL & " from Out_Crate with (nolock)"
            SQL = SQL & " where Out_Cust_Code = " & Val(Txt_Cust_Code.Text)
            ' Dates go into the query month-first, while the grid shows them day-first.
            SQL = SQL & " and Out_Date < '" & Format(Dtp_From_Dt.Value, "MM/dd/yyyy") & "'"
            ' Appending "" turns the null sum of an empty match into an empty string, so Val gives
            ' 0; only a nonzero result is written, so a zero opening shows blank.
            ls_Value = Val(Con.GetValue(SQL) & "")

            If Val(ls_Value) <> 0 Then Txt_Opn.Text = Val(ls_Value)

            SQL = "Select SUM(out_qty) as out_qty "
            SQL = SQL & " from Out_Crate with (nolock)"
            SQL = SQL & " where Out_Cust_Code = " & Val(Txt_Cust_Code.Text)
            ' Closing total uses <= To. The rows before From plus the rows in the range make up
            ' exactly the rows up to To, so when From <= To this matches the last running balance
            ' in the grid.
            SQL = SQL & " and Out_Date <= '" & Format(Dtp_To_Dt.Value, "MM/dd/yyyy") & "'"
            ls_Value = Val(Con.GetValue(SQL) & "")

            If Val(ls_Value) <> 0 Then Txt_Bal.Text = Val(ls_Value)


            ' Rows in the range, with the signed quantity split into an issue column (>= 0) and a
            ' return column (< 0); ordering is by Out_No, not by date.
            SQL = "Select Out_Date, Out_Remark"
            SQL = SQL & ", case when Out_Qty >= 0 then Out_Qty else 0 end Iss_qty"
            SQL = SQL & ", case when Out_Qty < 0 then Out_Qty else 0 end Ret_qty"
            SQL = SQL & ", Out_Bill_No"
            SQL = SQL & " from Out_Crate with (nolock)"
            SQL = SQL & " where Out_Cust_Code = " & Val(Txt_Cust_Code.Text)
            SQL = SQL & " and Out_Date >= '" & Format(Dtp_From_Dt.Value, "MM/dd/yyyy") & "'"
            SQL = SQL & " and Out_Date <= '" & Format(Dtp_To_Dt.Value, "MM/dd/yyyy") & "'"
            SQL = SQL & " Order by Out_No"

            ' The named table is removed before refilling, so the view sees only this query's
            ' rows.
            Con.Remove_DataTable("Fill_Crate_Status", False)
            Con.Fill_DataSet(SQL, "Fill_Crate_Status", False)

            LDV_FillOut = New DataView(Con_DataSet.Tables("Fill_Crate_Status"), "", "", DataViewRowState.CurrentRows)
            With DgvStatus
                ' Setting RowCount resizes the grid to the result; with no rows it becomes empty.
                .RowCount = LDV_FillOut.Count
                ' The running balance starts from the opening total; a blank opening gives Val 0.
                GrandTotal = Val(Txt_Opn.Text)
                For Cnt As Integer = 0 To LDV_FillOut.Count - 1
                    .Item("sno", Cnt).Value = Cnt + 1
                    .Item("date", Cnt).Value = Format(LDV_FillOut(Cnt)("Out_Date"), "dd/MM/yyyy")
                    .Item("ref", Cnt).Value = LDV_FillOut(Cnt)("Out_Remark") & ""
                    ' Both quantity cells start blank, so a zero quantity shows as empty rather
                    ' than 0.
                    .Item("issue", Cnt).Value = ""
                    .Item("return", Cnt).Value = ""
                    If Not Val(LDV_FillOut(Cnt)("Iss_qty") & "") = 0 Then
                        .Item("issue", Cnt).Value = Val(LDV_FillOut(Cnt)("Iss_qty") & "")
                    End If
                    If Not Val(LDV_FillOut(Cnt)("Ret_qty") & "") = 0 Then
                        ' Returns arrive negative but are displayed as their absolute value; for
                        ' example, Ret_qty -3 shows 3.
                        .Item("return", Cnt).Value = Math.Abs(Val(LDV_FillOut(Cnt)("Ret_qty") & ""))
                    End If

                    ' For any row one of Iss_qty or Ret_qty is 0, so adding both adds the signed
                    ' quantity. For example, opening 10, then issue 5 gives 15, then return -3
                    ' gives 12.
                    GrandTotal = GrandTotal + Val(LDV_FillOut(Cnt)("Iss_qty") & "") + Val(LDV_FillOut(Cnt)("Ret_qty") & "")

                    .Item("balance", Cnt).Value = Val(GrandTotal)
                Next

            End With
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Fill_Crate_Data", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True only after the insert is committed. The checks run in order (quantities,
    ''' customer, remark), and any failure shows its message and returns False before the connection
    ''' is opened.
    ''' </summary>
    Private Function Update_Crate() As Boolean
        Dim SQL As String
        Dim Err_Msg As String = ""
        Try
            If Val(Txt_Iss.Text) = 0 And Val(Txt_Rec.Text) = 0 Then
                Call ShowErrorMsg(Me.Name, "Update_Crate", New Exception("Empty data cannot be saved"), "", MsgBoxStyle.Critical)
                Return False
            End If

            If Val(Txt_Cust_Code.Text) = 0 Then
                Call ShowErrorMsg(Me.Name, "Update_Crate", New Exception("Customer code cannot be empty"), "", MsgBoxStyle.Critical)
                Return False
            End If

            If Txt_Remark.Text = "" Then
                Call ShowErrorMsg(Me.Name, "Update_Crate", New Exception("Remarks cannot be empty"), "", MsgBoxStyle.Critical)
                Return False
            End If
            Con.Open()
            Con.BeginTransaction()
            ' The entry is dated with the From picker's value, and the quantities are passed as
            ' the text entered. Insert_Crate_Outstanding returns an empty string on success; any
            ' other string is its error message and is thrown so the Catch block rolls back.
            SQL = Insert_Crate_Outstanding(CLng(Val(Txt_Cust_Code.Text)), 0, 0, Dtp_From_Dt.Value, Login_Id, Till_Name, Txt_Iss.Text, Txt_Rec.Text, Txt_Remark.Text)
            If SQL <> String.Empty Then
                Err_Msg = SQL
                Throw New Exception(Err_Msg)

            End If
            Con.CommitTransaction()
        Catch ex As Exception
            ' Timeout and lock messages are matched without regard to case and replaced with a
            ' busy notice; all other errors are shown as raised.
            If InStr(ex.Message.ToUpper, "Timeout Expired".ToUpper) <> 0 Or InStr(ex.Message.ToUpper, "Lock request time out".ToUpper) <> 0 Then
                Call ShowErrorMsg(Me.Name, "Update_Crate", New Exception("System resource is busy - Please try again later." & vbCrLf & "Transaction locked by another user. Press enter to continue ..."), "", MsgBoxStyle.Critical)
            Else
                Call ShowErrorMsg(Me.Name, "Update_Crate", ex, "", MsgBoxStyle.Critical)
            End If
            ' The transaction is rolled back before closing, so partial work is discarded; the
            ' Finally block also closes the connection on every path, including after a commit.
            Con.RollBack()
            Con.Close()
            Return False
        Finally
            Con.Close()
        End Try
        Return True
    End Function
End Class
