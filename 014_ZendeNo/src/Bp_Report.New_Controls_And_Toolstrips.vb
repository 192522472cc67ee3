' Builds the report panel's whole control tree in one constructor: a title and status label,
' Export and Show Chart buttons, a preview area with file, zoom and page toolstrips above a
' document viewer, a chart panel, three stacked grids (header, body, totals), a borderless filter
' form and a column context menu. Every colour is read from MyColor after its theme is set on the
' first line, so that assignment must stay ahead of everything else. Many controls share one
' handler per event kind (CmdBtn_Click, Obj_KeyDown, Obj_Validating, Obj_Gotfocus, the Dgv_*
' handlers, MenuItem_Click), and each sender gets its own Name here. All five panels parented
' directly to the report start hidden, and Design_ShowHide runs only once every control has been
' parented and configured.
Imports Bp_Panel
Imports System.Drawing.Printing
Imports System.Windows.Forms.DataVisualization.Charting
Partial Public Class Bp_Report
    Inherits Panel


    ''' <summary>
    ''' Runs once per report; the controls are only configured and wired here, since they are used
    ''' as existing fields.
    ''' </summary>
    Public Sub New()
        ' Picks the colour theme before any UserColour* property is read; moving this line down
        ' would leave the earlier controls in the previous theme's colours.
        MyColor.UserColourTheme = Def_MyColour
        MyMsg = New Bp_Message_Box
        ChkConnection()
        Me.BackColor = MyColor.UserColourBackColor
        ' The title label starts hidden; clicks on it go to Obj_Click, which is the only control
        ' here wired to that handler.
        With Lbl_Title
            .Parent = Me
            .TextAlign = ContentAlignment.MiddleLeft
            .Font = New Font("Verdana", 9, FontStyle.Regular)
            .BackColor = MyColor.UserColourTextBackColor
            .ForeColor = MyColor.UserColourTextForeColor
            .Visible = False

            AddHandler .Click, AddressOf Obj_Click
        End With
        ' The status label is right-aligned and raised above its siblings, so if it shares space
        ' with the title its text still shows.
        With Lbl_Status
            .Parent = Me
            .TextAlign = ContentAlignment.MiddleRight
            .Font = New Font("Verdana", 9, FontStyle.Regular)
            .BackColor = MyColor.UserColourTextBackColor
            .ForeColor = MyColor.UserColourTextForeColor
            .BringToFront()
            .Visible = False
        End With
        ' Export is the only command button visible from the start; Show Chart starts hidden and
        ' shares CmdBtn_Click with it.
        With Btn_Export
            .Parent = Me
            .Name = "Btn_Export"
            .BackColor = MyColor.UserColourTextBackColor
            .BringToFront()
            .Text = "&Export"
            .TabStop = False
            .Visible = True
            AddHandler .Click, AddressOf CmdBtn_Click
        End With
        With Btn_Report
            .Parent = Me
            .Name = "Btn_Report"
            .BackColor = MyColor.UserColourTextBackColor
            .BringToFront()
            .Text = "&Show Chart"
            .TabStop = False
            .Visible = False
            AddHandler .Click, AddressOf CmdBtn_Click
        End With
        ' The preview area holds a header panel for the three toolstrips and, beside it, the
        ' document viewer; the whole area starts hidden.
        With Pan_Viewer
            .Parent = Me
            .Name = "Pan_Viewer"
            .Visible = False
        End With
        With Pan_Viewer_Head
            .Parent = Pan_Viewer
            .Name = "Pan_Viewer_Head"
            .Visible = True
        End With
        ' The file strip is the first link in a left-to-right chain: each later strip takes its
        ' Left from the previous strip's Left plus Width, read when its block runs, so the order
        ' of these blocks sets the layout.
        With C1PP_FileStrip
            .Parent = Pan_Viewer_Head
            .Name = "C1PP_FileStrip"
            .Dock = DockStyle.None
            ' The items are added before their own With blocks run; those blocks then configure
            ' the same objects in place, so the order is harmless.
            .Items.AddRange(New ToolStripItem() {C1PP_btnFilePrint, C1PP_btnFileSave})
            .GripStyle = ToolStripGripStyle.Visible
            .Size = New System.Drawing.Size(50, 25)
            .Top = 0
            .Left = 0
        End With
        With C1PP_btnFilePrint
            .Name = "C1PP_btnFilePrint"
            .Image = My.Resources.print_icon
            .ImageTransparentColor = Color.Magenta
            .BackColor = MyColor.UserColourTextBackColor
            .Size = New System.Drawing.Size(23, 22)
            .ToolTipText = "Print"
            AddHandler .Click, AddressOf CmdBtn_Click
        End With
        With C1PP_btnFileSave
            .Name = "C1PP_btnFileSave"
            .Image = My.Resources.export_icon
            .ImageTransparentColor = Color.Magenta
            .BackColor = MyColor.UserColourTextBackColor
            .Size = New System.Drawing.Size(23, 22)
            .ToolTipText = "Export"
            AddHandler .Click, AddressOf CmdBtn_Click
        End With
        With C1PP_zoomStrip
            .Parent = Pan_Viewer_Head
            .Name = "C1Pp_zoomStrip"
            .Dock = DockStyle.None
            .Items.AddRange(New ToolStripItem() {C1PP_btnZoomOut, C1PP_txtZoomFactor, C1PP_dropZoomFactor, C1PP_btnZoomIn})
            .GripStyle = ToolStripGripStyle.Visible
            .Size = New System.Drawing.Size(1044, 25)
            .Top = C1PP_FileStrip.Top
            ' With the file strip at Left 0 and its sizes as set, the zoom strip starts at 50, and
            ' the navigation strip later starts at 50 + 1044 = 1094.
            .Left = C1PP_FileStrip.Left + C1PP_FileStrip.Width
        End With
        With C1PP_btnZoomOut
            .Name = "C1Pp_btnZoomOut"
            .Image = My.Resources.Actions_zoom_out_icon
            .ImageTransparentColor = Color.Magenta
            .BackColor = MyColor.UserColourTextBackColor
            .Size = New System.Drawing.Size(23, 22)
            ' These Tag values are plain strings, not enum members, so anything comparing them has
            ' to use the exact text written here.
            .Tag = "C1PreviewActionEnum.ZoomOut"
            .ToolTipText = "Zoom Out"
            AddHandler .Click, AddressOf CmdBtn_Click
        End With
        With C1PP_txtZoomFactor
            .Name = "C1Pp_txtZoomFactor"
            .Size = New System.Drawing.Size(50, 25)
            .Tag = "C1PreviewActionEnum.ZoomFactor"
            ' Limits typed zoom factors to three characters, so "800" fits in the box.
            .MaxLength = 3
            ' An Integer is assigned to Text and converted implicitly to "100", which matches the
            ' 100% item checked in the drop-down.
            .Text = 100

            AddHandler .KeyDown, AddressOf Obj_KeyDown
            AddHandler .Validating, AddressOf Obj_Validating
        End With
        With C1PP_dropZoomFactor
            .Name = "C1Pp_dropZoomFactor"
            .Size = New System.Drawing.Size(13, 22)
            .Tag = "C1PreviewActionEnum.ZoomFactor"
            ' The three AddRange calls fix the menu order: ten percentage items, then a separator,
            ' then the four fit modes.
            .DropDown.Items.AddRange(New ToolStripItem() _
                                     {C1PP_dropZoomFactor_25, _
                                      C1PP_dropZoomFactor_50, _
                                      C1PP_dropZoomFactor_75, _
                                      C1PP_dropZoomFactor_100, _
                                      C1PP_dropZoomFactor_125, _
                                      C1PP_dropZoomFactor_150, _
                                      C1PP_dropZoomFactor_200, _
                                      C1PP_dropZoomFactor_400, _
                                      C1PP_dropZoomFactor_800, _
                                      C1PP_dropZoomFactor_1000})
            .DropDown.Items.AddRange(New ToolStripSeparator() _
                                     {C1PP_dropZoomFactor_Sep})
            .DropDown.Items.AddRange(New ToolStripItem() _
                                     {C1PP_dropZoomFactor_Actual, _
                                      C1PP_dropZoomFactor_Page, _
                                      C1PP_dropZoomFactor_Text, _
                                      C1PP_dropZoomFactor_Whole})
        End With
        With C1PP_dropZoomFactor_25
            .Name = "C1PP_dropZoomFactor_25"
            .Size = New System.Drawing.Size(152, 22)
            .Checked = False
            .CheckState = Windows.Forms.CheckState.Unchecked
            .Text = "25%"
            AddHandler .Click, AddressOf CmdBtn_Click
        End With
        With C1PP_dropZoomFactor_50
            .Name = "C1PP_dropZoomFactor_50"
            .Size = New System.Drawing.Size(152, 22)
            .Checked = False
            .CheckState = Windows.Forms.CheckState.Unchecked
            .Text = "50%"
            AddHandler .Click, AddressOf CmdBtn_Click
        End With
        With C1PP_dropZoomFactor_75
            .Name = "C1PP_dropZoomFactor_75"
            .Size = New System.Drawing.Size(152, 22)
            .Checked = False
            .CheckState = Windows.Forms.CheckState.Unchecked
            .Text = "75%"
            AddHandler .Click, AddressOf CmdBtn_Click
        End With
        ' 100% is the only entry created checked, so the drop-down's initial tick agrees with the
        ' text box value.
        With C1PP_dropZoomFactor_100
            .Name = "C1PP_dropZoomFactor_100"
            .Size = New System.Drawing.Size(152, 22)
            .Checked = True
            .CheckState = Windows.Forms.CheckState.Checked
            .Text = "100%"
            AddHandler .Click, AddressOf CmdBtn_Click
        End With
        With C1PP_dropZoomFactor_125
            .Name = "C1PP_dropZoomFactor_125"
            .Size = New System.Drawing.Size(152, 22)
            .Checked = False
            .CheckState = Windows.Forms.CheckState.Unchecked
            .Text = "125%"
            AddHandler .Click, AddressOf CmdBtn_Click
        End With
        With C1PP_dropZoomFactor_150
            .Name = "C1PP_dropZoomFactor_150"
            .Size = New System.Drawing.Size(152, 22)
            .Checked = False
            .CheckState = Windows.Forms.CheckState.Unchecked
            .Text = "150%"
            AddHandler .Click, AddressOf CmdBtn_Click
        End With
        With C1PP_dropZoomFactor_200
            .Name = "C1PP_dropZoomFactor_200"
            .Size = New System.Drawing.Size(152, 22)
            .Checked = False
            .CheckState = Windows.Forms.CheckState.Unchecked
            .Text = "200%"
            AddHandler .Click, AddressOf CmdBtn_Click
        End With
        With C1PP_dropZoomFactor_400
            .Name = "C1PP_dropZoomFactor_400"
            .Size = New System.Drawing.Size(152, 22)
            .Checked = False
            .CheckState = Windows.Forms.CheckState.Unchecked
            .Text = "400%"
            AddHandler .Click, AddressOf CmdBtn_Click
        End With
        With C1PP_dropZoomFactor_800
            .Name = "C1PP_dropZoomFactor_800"
            .Size = New System.Drawing.Size(152, 22)
            .Checked = False
            .CheckState = Windows.Forms.CheckState.Unchecked
            .Text = "800%"
            AddHandler .Click, AddressOf CmdBtn_Click
        End With
        With C1PP_dropZoomFactor_1000
            .Name = "C1PP_dropZoomFactor_1000"
            .Size = New System.Drawing.Size(152, 22)
            .Checked = False
            .CheckState = Windows.Forms.CheckState.Unchecked
            .Text = "1000%"
            AddHandler .Click, AddressOf CmdBtn_Click
        End With
        ' The separator only divides the two groups and gets no click handler.
        With C1PP_dropZoomFactor_Sep
            .Name = "C1PP_dropZoomFactor_Sep"
            .Size = New System.Drawing.Size(152, 22)
        End With
        With C1PP_dropZoomFactor_Actual
            .Name = "C1PP_dropZoomFactor_Actual"
            .Size = New System.Drawing.Size(152, 22)
            .Checked = False
            .CheckState = Windows.Forms.CheckState.Unchecked
            .Text = "Actual Size"
            AddHandler .Click, AddressOf CmdBtn_Click
        End With
        With C1PP_dropZoomFactor_Page
            .Name = "C1PP_dropZoomFactor_Page"
            .Size = New System.Drawing.Size(152, 22)
            .Checked = False
            .CheckState = Windows.Forms.CheckState.Unchecked
            .Text = "Page width"
            AddHandler .Click, AddressOf CmdBtn_Click
        End With
        With C1PP_dropZoomFactor_Text
            .Name = "C1PP_dropZoomFactor_Text"
            .Size = New System.Drawing.Size(152, 22)
            .Checked = False
            .CheckState = Windows.Forms.CheckState.Unchecked
            .Text = "Text width"
            AddHandler .Click, AddressOf CmdBtn_Click
        End With
        With C1PP_dropZoomFactor_Whole
            .Name = "C1PP_dropZoomFactor_Whole"
            .Size = New System.Drawing.Size(152, 22)
            .Checked = False
            .CheckState = Windows.Forms.CheckState.Unchecked
            .Text = "Whole page"
            AddHandler .Click, AddressOf CmdBtn_Click
        End With
        ' Zoom In closes the zoom strip, following Zoom Out, the factor box and the drop-down in
        ' the AddRange order above.
        With C1PP_btnZoomIn
            .Name = "C1Pp_btnZoomIn"
            .Image = My.Resources.Actions_zoom_in_icon
            .ImageTransparentColor = Color.Magenta
            .Size = New System.Drawing.Size(23, 22)
            .Tag = "C1PreviewActionEnum.ZoomIn"
            .ToolTipText = "Zoom In"
            AddHandler .Click, AddressOf CmdBtn_Click
        End With
        With C1PP_navigationStrip
            .Parent = Pan_Viewer_Head
            .Name = "C1PP_navigationStrip"
            .Dock = DockStyle.None
            .GripStyle = ToolStripGripStyle.Visible
            ' The item order gives the usual pager layout: first, previous, "Page", the page box,
            ' "of N", next, last.
            .Items.AddRange(New ToolStripItem() _
                            {C1PP_btnGoFirst, C1PP_btnGoPrev, _
                             C1PP_lblPage, C1PP_txtPageNo, _
                             C1PP_lblOfPages, C1PP_btnGoNext, _
                             C1PP_btnGoLast})
            .Top = C1PP_zoomStrip.Top
            .Left = C1PP_zoomStrip.Left + C1PP_zoomStrip.Width
            .Width = 300
            .Height = 25
        End With
        With C1PP_btnGoFirst
            .Image = My.Resources.Actions_go_first_icon
            .ImageTransparentColor = Color.Magenta
            .Name = "C1Pp_btnGoFirst"
            .Size = New System.Drawing.Size(23, 22)
            .Tag = "C1PreviewActionEnum.GoFirst"
            .ToolTipText = "Go To First Page"
            AddHandler .Click, AddressOf CmdBtn_Click
        End With
        With C1PP_btnGoPrev
            .Image = My.Resources.Actions_go_previous_view_icon
            .ImageTransparentColor = Color.Magenta
            .Name = "C1Pp_btnGoPrev"
            .Size = New System.Drawing.Size(23, 22)
            .Tag = "C1PreviewActionEnum.GoPrev"
            .ToolTipText = "Go To Previous Page"
            AddHandler .Click, AddressOf CmdBtn_Click
        End With
        ' The "Page" label is static text with no handler.
        With C1PP_lblPage
            .Size = New System.Drawing.Size(33, 22)
            .Tag = "C1PreviewActionEnum.GoPageLabel"
            .Text = "Page"
        End With
        ' The page box shares Obj_KeyDown and Obj_Validating with the zoom factor box, so those
        ' handlers receive both text boxes.
        With C1PP_txtPageNo
            .Name = "C1Pp_txtPageNo"
            .Size = New System.Drawing.Size(37, 25)
            .Tag = "C1PreviewActionEnum.GoPageNumber"

            AddHandler .KeyDown, AddressOf Obj_KeyDown
            AddHandler .Validating, AddressOf Obj_Validating
        End With
        With C1PP_lblOfPages
            .Name = "C1Pp_lblOfPages"
            .Size = New System.Drawing.Size(27, 22)
            .Tag = "C1PreviewActionEnum.GoPageCount"
            ' Starts as "of 0" because no document has been loaded yet.
            .Text = "of 0"
        End With
        With C1PP_btnGoNext
            .Image = My.Resources.Actions_go_next_view_icon
            .ImageTransparentColor = Color.Magenta
            .Name = "C1Pp_btnGoNext"
            .Size = New System.Drawing.Size(23, 22)
            .Tag = "C1PreviewActionEnum.GoNext"
            .ToolTipText = "Go To Next Page"
            AddHandler .Click, AddressOf CmdBtn_Click
        End With
        With C1PP_btnGoLast
            .Image = My.Resources.Actions_go_last_icon
            .ImageTransparentColor = Color.Magenta
            .Name = "C1Pp_btnGoLast"
            .Size = New System.Drawing.Size(23, 22)
            .Tag = "C1PreviewActionEnum.GoLast"
            .ToolTipText = "Go To Last Page"
            AddHandler .Click, AddressOf CmdBtn_Click
        End With
        ' The document viewer shares Pan_Viewer with the toolstrip header panel.
        With Document_Viewer
            .Parent = Pan_Viewer
            .Name = "Document_Viewer"
            .Visible = True
        End With

        ' The chart panel starts hidden, and the chart inside it fills it.
        With Pan_Chart
            .Parent = Me
            .Visible = False
        End With
        With Chart_Report
            .Parent = Pan_Chart
            .Dock = DockStyle.Fill
            .Visible = True
            ' A runtime whose chart control adds no areas (Mono's) leaves the report without its
            ' chart; the grids work as before.
            Try
            ' The area is created under the name "ChartArea1", and the lines below look it up by
            ' that exact name, so the two strings must stay identical.
            Dim objChartArea As ChartArea = _
              New ChartArea("ChartArea1")
            Chart_Report.ChartAreas.Add(objChartArea)

            Dim objLegend As Legend = _
              New Legend("Legend1")
            Chart_Report.Legends.Add(objLegend)
            ' Clearing the series leaves an empty chart, so the series are expected to be added
            ' later.
            Chart_Report.Series.Clear()

            Chart_Report.ChartAreas("ChartArea1").AxisX.IsLabelAutoFit = True
            ' Auto-fit is limited to 0° or 90° labels, and an interval of 1 labels every X
            ' category instead of letting the chart skip some.
            Chart_Report.ChartAreas("ChartArea1").AxisX.LabelAutoFitStyle = LabelAutoFitStyles.LabelsAngleStep90
            Chart_Report.ChartAreas("ChartArea1").AxisX.Interval = 1
            Chart_Report.ChartAreas("ChartArea1").Area3DStyle.Enable3D = True
            Catch ex As Exception
            End Try
        End With
        ' The header panel holds a single-row grid whose column headers are the only visible ones;
        ' the body and totals grids hide theirs.
        With Pan_Head
            .Parent = Me
            .Visible = False
        End With
        With Dgv_Head
            .Dock = DockStyle.Fill
            .Parent = Pan_Head
            .Visible = True
            .Name = "Dgv_Head"
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
            ' Custom header colours only take effect in a DataGridView when header visual styles
            ' are turned off.
            .EnableHeadersVisualStyles = False
            .ColumnHeadersHeight = 40
            .ColumnHeadersDefaultCellStyle.BackColor = MyColor.UserColourGridBackFixedColor
            .ColumnHeadersDefaultCellStyle.ForeColor = MyColor.UserColourGridForeFixedColor
            .ColumnHeadersDefaultCellStyle.Font = New Font("Verdana", 8, FontStyle.Bold)
            .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
            .CellBorderStyle = DataGridViewCellBorderStyle.None
            .BorderStyle = BorderStyle.None
            .Font = New Font("verdana", 8, FontStyle.Regular)
            .MultiSelect = False
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToOrderColumns = False
            .AllowUserToResizeColumns = False
            .AllowUserToResizeRows = False
            .RowHeadersVisible = False
            .ColumnHeadersVisible = True
            .RowTemplate.MinimumHeight = 24
            ' None of the three grids show scrollbars; their Scroll events go to the shared
            ' dgv_Scroll handler.
            .ScrollBars = ScrollBars.None
            ' Unlike the body and totals grids, the header grid is editable, which is why only it
            ' is wired to CellEndEdit.
            .ReadOnly = False
            .SelectionMode = DataGridViewSelectionMode.CellSelect
            .StandardTab = True
            .ColumnCount = 0
            ' Zero columns and one row: columns are added later, but the single row already exists
            ' to receive them.
            .RowCount = 1
            .TabStop = False
            .BackgroundColor = MyColor.UserColourTextBackColor
            .DefaultCellStyle.SelectionBackColor = MyColor.UserColourGridBackSelectColor
            .DefaultCellStyle.SelectionForeColor = MyColor.UserColourGridForeSelectColor
            AddHandler .Scroll, AddressOf dgv_Scroll
            AddHandler .ColumnHeaderMouseClick, AddressOf Dgv_ColumnHeaderMouseClick
            AddHandler .GotFocus, AddressOf Dgv_GotFocus
            AddHandler .KeyDown, AddressOf Dgv_KeyDown
            AddHandler .RowEnter, AddressOf Dgv_Rowenter
            AddHandler .RowLeave, AddressOf Dgv_RowLeave
            AddHandler .CellEndEdit, AddressOf Dgv_CellEndEdit
            AddHandler .CellEnter, AddressOf Dgv_CellEnter
            ' Clearing CurrentCell keeps the grid from opening with a cell selected.
            .CurrentCell = Nothing
        End With
        With Pan_Body
            .BackColor = MyColor.UserColourTextBackColor
            .Parent = Me
            .Visible = False
        End With
        ' The body grid docks to the top of its panel instead of filling it, so its height can be
        ' set separately from the panel's.
        With Dgv_Body
            .Parent = Pan_Body
            .Dock = DockStyle.Top
            .Visible = True
            .Name = "Dgv_Body"
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
            .EnableHeadersVisualStyles = False
            .ColumnHeadersHeight = 40
            .ColumnHeadersDefaultCellStyle.Font = New Font("Verdana", 8, FontStyle.Bold)
            .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
            .CellBorderStyle = DataGridViewCellBorderStyle.None
            .BorderStyle = BorderStyle.None
            .Font = New Font("verdana", 8, FontStyle.Regular)
            .MultiSelect = False
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToOrderColumns = False
            .AllowUserToResizeColumns = False
            .AllowUserToResizeRows = False
            .RowHeadersVisible = False
            ' Column headers are hidden here because the header grid above shows them.
            .ColumnHeadersVisible = False
            .RowTemplate.MinimumHeight = 24
            .ScrollBars = ScrollBars.None
            ' The body is read-only; only it gets CellFormatting and CellPainting, so display
            ' formatting of data cells is handled there.
            .ReadOnly = True
            .SelectionMode = DataGridViewSelectionMode.CellSelect
            .StandardTab = True
            .ColumnCount = 0
            .RowCount = 0
            .BackgroundColor = MyColor.UserColourTextBackColor
            .DefaultCellStyle.SelectionBackColor = MyColor.UserColourGridBackSelectColor
            .DefaultCellStyle.SelectionForeColor = MyColor.UserColourGridForeSelectColor
            AddHandler .CellFormatting, AddressOf Dgv_CellFormatting
            AddHandler .Scroll, AddressOf dgv_Scroll
            AddHandler .GotFocus, AddressOf Dgv_GotFocus
            AddHandler .LostFocus, AddressOf Dgv_LostFocus
            AddHandler .KeyDown, AddressOf Dgv_KeyDown
            AddHandler .RowEnter, AddressOf Dgv_Rowenter
            AddHandler .RowLeave, AddressOf Dgv_RowLeave
            AddHandler .CellEnter, AddressOf Dgv_CellEnter
            ' The body's Scroll event shares dgv_Scroll with the header grid's, and the header
            ' grid has ColumnHeaderMouseClick wired while the body does not.
            AddHandler .CellPainting, AddressOf Dgv_CellPainting
            .CurrentCell = Nothing
        End With

        ' The filter form is a borderless 400 × 400 window, so its client area is also 400 × 400
        ' and the filter layout below is worked out from that.
        With Frm_Filter
            .Height = 400
            .Width = 400
            .FormBorderStyle = Windows.Forms.FormBorderStyle.None
            .BackColor = MyColor.UserColourBackColor
            ' Top and Left are computed from the report panel's client size at construction time,
            ' before the panel has been sized by any parent.
            .Top = Me.ClientSize.Height - .Height
            .Left = Me.ClientSize.Width - .Width
            .StartPosition = FormStartPosition.CenterParent
        End With
        ' Uses the BackColour1, BackColour2 and GradientMode properties of the gradient panel type
        ' from Bp_Panel; the 30-pixel header fades horizontally from the selection colour.
        With Pan_Filter_Head
            .Parent = Frm_Filter
            .Dock = DockStyle.Top
            .Height = 30
            .BackColor = MyColor.UserColourBackColor
            .BackColour1 = MyColor.UserColourGridBackSelectColor
            .BackColour2 = MyColor.UserColourBackColor
            .GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Horizontal
        End With
        With Lbl_Filter_Head
            .Parent = Pan_Filter_Head
            .Dock = DockStyle.Fill
            .BackColor = Color.Transparent
            .Name = "Lbl_Filter_Head"
            .Text = ""
            .TextAlign = ContentAlignment.MiddleLeft
            .ForeColor = MyColor.UserColourTextBackColor
            .Font = New Font("Verdana", 9, FontStyle.Bold)
        End With
        With Pan_Filter
            .Parent = Frm_Filter
            .Left = 0
            ' Pan_Filter starts at Top 0 under the 30-pixel header docked above it, which is why
            ' the first row of controls starts at Top 40.
            .Top = 0
            .Width = Frm_Filter.ClientSize.Width
            ' One pixel shorter than the form's client area, so with a 400-pixel form the panel is
            ' 399 pixels high.
            .Height = Frm_Filter.ClientSize.Height - 1
            .BackColor = MyColor.UserColourBackColor
            .BackColour1 = MyColor.UserColourBackColor
            .BackColour2 = MyColor.UserColourTextBackColor
            .GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
            .Visible = True
        End With
        With From_Filter_Combo
            .Parent = Pan_Filter
            .Name = "From_Filter_Combo"
            ' 40% of the panel width; with a 400-pixel client width this is 160, with Left 10.
            .Width = Pan_Filter.ClientSize.Width * 0.4
            .Height = 24
            .Font = New Font("Verdana", 8, FontStyle.Regular)
            .Text = ""
            .Top = 40
            .Left = 10
            .DropDownStyle = ComboBoxStyle.DropDownList
            AddHandler .KeyDown, AddressOf Obj_KeyDown
            AddHandler .GotFocus, AddressOf Obj_Gotfocus
        End With
        With From_Filter_TextBox
            .Parent = Pan_Filter
            .Name = "From_Filter_TextBox"
            ' The width subtracts two 10-pixel margins and the combo's right edge: 400 − 20 − (10
            ' + 160) = 210. The box therefore starts at 170 and ends at 380.
            .Width = Pan_Filter.ClientSize.Width - (From_Filter_Combo.Left * 2) - (From_Filter_Combo.Left + From_Filter_Combo.Width)
            .Height = From_Filter_Combo.Height
            .Font = From_Filter_Combo.Font
            .Text = ""
            .Top = From_Filter_Combo.Top
            .Left = From_Filter_Combo.Left + From_Filter_Combo.Width
            ' Autocomplete from the item list and a free-text drop-down are set only when
            ' isWebReport is False; otherwise the box keeps its default style.
            If Not isWebReport Then
                .AutoCompleteSource = AutoCompleteSource.ListItems
                .AutoCompleteMode = AutoCompleteMode.SuggestAppend
                .DropDownStyle = ComboBoxStyle.DropDown
            End If
            AddHandler .KeyDown, AddressOf Obj_KeyDown
            AddHandler .GotFocus, AddressOf Obj_Gotfocus
        End With
        ' And is checked by default. Because And and Or share Pan_Filter as parent, checking one
        ' clears the other.
        With Opt_Filter_And
            .Parent = Pan_Filter
            .Name = "Opt_Filter_And"
            .Width = Pan_Filter.ClientSize.Width
            .Height = 24
            .Font = New Font("Verdana", 8, FontStyle.Regular)
            .Text = "And"
            .Top = From_Filter_Combo.Top + From_Filter_Combo.Height
            .Left = From_Filter_Combo.Left
            .Checked = True
            .BackColor = Color.Transparent
            AddHandler .KeyDown, AddressOf Obj_KeyDown
            AddHandler .GotFocus, AddressOf Obj_Gotfocus
        End With
        With Opt_Filter_or
            .Parent = Pan_Filter
            .Name = "Opt_Filter_or"
            .Width = Opt_Filter_And.Width
            .Height = Opt_Filter_And.Height
            .Font = Opt_Filter_And.Font
            .Text = "Or"
            ' Rows stack by adding each control's Height to the previous Top: 40, 64, 88, then 112
            ' for the To row, with every height at the 24 set here.
            .Top = Opt_Filter_And.Top + Opt_Filter_And.Height
            .Left = Opt_Filter_And.Left
            .BackColor = Color.Transparent
            AddHandler .KeyDown, AddressOf Obj_KeyDown
            AddHandler .GotFocus, AddressOf Obj_Gotfocus
        End With
        ' The To combo matches the From combo's size and column. Its DropDownList style is applied
        ' only when isWebReport is False, while the From combo always uses it.
        With To_Filter_Combo
            .Parent = Pan_Filter
            .Name = "To_Filter_Combo"
            .Width = From_Filter_Combo.Width
            .Height = From_Filter_Combo.Height
            .Font = From_Filter_Combo.Font
            .Text = ""
            .Top = Opt_Filter_or.Top + Opt_Filter_or.Height
            .Left = From_Filter_Combo.Left
            If Not isWebReport Then
                .DropDownStyle = ComboBoxStyle.DropDownList
            End If
            AddHandler .KeyDown, AddressOf Obj_KeyDown
            AddHandler .GotFocus, AddressOf Obj_Gotfocus
        End With
        With To_Filter_TextBox
            .Parent = Pan_Filter
            .Name = "To_Filter_TextBox"
            .Width = From_Filter_TextBox.Width
            .Height = From_Filter_TextBox.Height
            .Font = From_Filter_TextBox.Font
            .Text = ""
            .Top = To_Filter_Combo.Top
            .Left = To_Filter_Combo.Left + To_Filter_Combo.Width
            If Not isWebReport Then
                .AutoCompleteSource = AutoCompleteSource.ListItems
                .AutoCompleteMode = AutoCompleteMode.SuggestAppend
                .DropDownStyle = ComboBoxStyle.DropDown
            End If
            AddHandler .KeyDown, AddressOf Obj_KeyDown
            AddHandler .GotFocus, AddressOf Obj_Gotfocus
        End With
        With Btn_FilterCancel
            .Parent = Pan_Filter
            .Name = "Btn_FilterCancel"
            .Width = 100
            .Height = 24
            .Font = New Font("Verdana", 8, FontStyle.Bold)
            .Text = "&Cancel"
            ' Anchored 10 pixels above the panel's bottom and 2 from its right: 399 − 24 − 10 =
            ' 365 and 400 − 100 − 2 = 298.
            .Top = Pan_Filter.ClientSize.Height - .Height - 10
            .Left = Pan_Filter.ClientSize.Width - .Width - 2
            .BackColor = MyColor.UserColourTextBackColor
            AddHandler .Click, AddressOf CmdBtn_Click
        End With
        With Btn_FilterOk
            .Parent = Pan_Filter
            .Name = "Btn_FilterOk"
            .Width = Btn_FilterCancel.Width
            .Height = Btn_FilterCancel.Height
            .Font = Btn_FilterCancel.Font
            .Text = "&Ok"
            .Top = Btn_FilterCancel.Top
            ' OK sits directly left of Cancel: 298 − 100 = 198.
            .Left = Btn_FilterCancel.Left - .Width
            .BackColor = MyColor.UserColourTextBackColor
            AddHandler .Click, AddressOf CmdBtn_Click
        End With
        With List_Filter_Combo
            .Parent = Pan_Filter
            .Name = "List_Filter_Combo"
            .Height = 24
            .Width = Pan_Filter.Width
            ' Sits 10 pixels below the To row: 112 + 24 + 10 = 146.
            .Top = To_Filter_TextBox.Top + To_Filter_TextBox.Height + 10
            If Not isWebReport Then
                .AutoCompleteSource = AutoCompleteSource.ListItems
                .AutoCompleteMode = AutoCompleteMode.SuggestAppend
                .DropDownStyle = ComboBoxStyle.DropDown
            End If
            AddHandler .KeyDown, AddressOf Obj_KeyDown
            AddHandler .GotFocus, AddressOf Obj_Gotfocus
        End With
        With Clb_Filter
            .Parent = Pan_Filter
            .Name = "Clb_Filter"
            .Top = List_Filter_Combo.Top + List_Filter_Combo.Height
            ' The checked list fills the gap between the list combo and the OK button: 365 − 170 =
            ' 195 pixels high.
            .Height = Btn_FilterOk.Top - .Top
            .Width = List_Filter_Combo.Width
            AddHandler .KeyDown, AddressOf Obj_KeyDown
            AddHandler .GotFocus, AddressOf Obj_Gotfocus
        End With

        ' Called only after every control has been created, parented and wired, so it can act on
        ' any of them.
        Design_ShowHide()

        ' Explicit tab order for the filter form, running from the From row through the And/Or
        ' choice, the To row and the list controls to OK and Cancel.
        From_Filter_Combo.TabIndex = 0
        From_Filter_TextBox.TabIndex = 1
        Opt_Filter_And.TabIndex = 2
        Opt_Filter_or.TabIndex = 3
        To_Filter_Combo.TabIndex = 4
        To_Filter_TextBox.TabIndex = 5
        List_Filter_Combo.TabIndex = 6
        Clb_Filter.TabIndex = 7
        Btn_FilterOk.TabIndex = 8
        Btn_FilterCancel.TabIndex = 9

        With MnuHead
            menuitem = New ContextMenuStrip
            ' The indexes used below depend on this Add order. "-" entries become separators at
            ' indexes 2 and 6, so inserting an item shifts every later index.
            MnuHead.MenuItems.Add("&1. Sort A to Z")
            MnuHead.MenuItems.Add("&2. Sort Z to A")
            MnuHead.MenuItems.Add("-")
            MnuHead.MenuItems.Add("&3. Clear Filter")
            MnuHead.MenuItems.Add("&4. Text Filter")
            MnuHead.MenuItems.Add("&5. List Filter")
            MnuHead.MenuItems.Add("-")
            MnuHead.MenuItems.Add("&7. Print/UnPrint Columns")
            MnuHead.MenuItems.Add("&8. Document Viewer")
            With .MenuItems(0)
                .Name = "SortAtoZ"
                .Tag = "SortAtoZ"
                AddHandler .Click, AddressOf MenuItem_Click
            End With
            With .MenuItems(1)
                .Name = "SortZtoA"
                .Tag = "SortZtoA"
                AddHandler .Click, AddressOf MenuItem_Click
            End With
            With .MenuItems(3)
                .Name = "ClearFilter"
                .Tag = "ClearFilter"
                AddHandler .Click, AddressOf MenuItem_Click
            End With
            ' The Tag here is "Filter" while the Name is "TextFilter"; code reading Tag sees the
            ' shorter value.
            With .MenuItems(4)
                .Name = "TextFilter"
                .Tag = "Filter"
                AddHandler .Click, AddressOf MenuItem_Click
            End With
            With .MenuItems(5)
                .Name = "ListFilter"
                .Tag = "ListFilter"
                AddHandler .Click, AddressOf MenuItem_Click
            End With
            With .MenuItems(7)
                .Name = "ShowHide"
                .Tag = "ShowHide"
                AddHandler .Click, AddressOf MenuItem_Click
            End With
            ' Index 8 is the last item added, "Document Viewer".
            With .MenuItems(8)
                .Name = "DocumentView"
                .Tag = "DocumentView"
                AddHandler .Click, AddressOf MenuItem_Click
            End With
            ' The menu is attached to the body panel.
            Pan_Body.ContextMenu = MnuHead
        End With
        ' The totals panel starts hidden, with a grid that fills it and has taller, bold rows.
        With Pan_Total
            .BackColor = MyColor.UserColourTextBackColor
            .Parent = Me
            .Visible = False
        End With
        With Dgv_Total
            .Dock = DockStyle.Fill
            .Parent = Pan_Total
            .Visible = True
            .Name = "Dgv_Total"
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
            .CellBorderStyle = DataGridViewCellBorderStyle.None
            .BorderStyle = BorderStyle.None
            .Font = New Font("verdana", 8, FontStyle.Bold)
            .MultiSelect = False
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToOrderColumns = False
            .AllowUserToResizeColumns = False
            .AllowUserToResizeRows = False
            .RowHeadersVisible = False
            .ColumnHeadersVisible = False
            .RowTemplate.MinimumHeight = 30
            .ScrollBars = ScrollBars.None
            .ReadOnly = True
            .SelectionMode = DataGridViewSelectionMode.CellSelect
            .StandardTab = True
            .TabStop = False
            .BackgroundColor = MyColor.UserColourTextBackColor
            ' Selection colours copy the normal cell colours, so selecting a totals cell shows no
            ' highlight.
            .DefaultCellStyle.SelectionBackColor = .DefaultCellStyle.BackColor
            .DefaultCellStyle.SelectionForeColor = .DefaultCellStyle.ForeColor
            .ColumnCount = 0
            .RowCount = 0
            AddHandler .GotFocus, AddressOf Dgv_GotFocus
            AddHandler .LostFocus, AddressOf Dgv_LostFocus
            .CurrentCell = Nothing
        End With

        ' Puts the body grid first in tab order among its siblings in Pan_Body.
        Dgv_Body.TabIndex = 0
    End Sub
End Class
