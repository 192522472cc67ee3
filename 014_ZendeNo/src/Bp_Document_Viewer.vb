' Builds a full-screen print-preview form in code and routes every toolbar action through one
' click handler. The constructor creates three tool strips (file, zoom, page navigation) in a
' header panel above the preview control and attaches the shared handlers. CmdBtn_Click works out
' which item raised the event by comparing the sender's Name against each control's Name, then
' drives the preview control and writes the resulting page number or zoom percentage back into the
' matching text box. Callers set DocViewer_document, and optionally the title and export name,
' before calling Execute, which hands the document to the preview control and shows the form
' modally.
Imports System.IO
Partial Public Class Bp_Document_Viewer

    Private Page_No As Long
    Private Prop_Export_FileName As String
    Private Prop_Report_Title As String
    ''' <summary>
    ''' Starts as an empty PrintDocument, so Execute always has a document to assign even if the
    ''' caller never sets DocViewer_document.
    ''' </summary>
    Private prop_print_document As New Printing.PrintDocument
    Private Prop_Bounds As BoundsSpecified
    Public Property DocViewer_Title() As String
        Get
            Return Prop_Report_Title
        End Get
        Set(ByVal value As String)
            Prop_Report_Title = value
        End Set
    End Property
    Public Property DocViewer_Export_FileName() As String
        Get
            Return Prop_Export_FileName
        End Get
        Set(ByVal value As String)

            Prop_Export_FileName = value
        End Set
    End Property

    ''' <summary>
    ''' Replacing the document here reaches the preview control only when Execute runs, because that
    ''' is the only place the field is copied into Document_Viewer.
    ''' </summary>
    Public Property DocViewer_document() As Printing.PrintDocument
        Get
            Return prop_print_document
        End Get
        Set(ByVal value As Printing.PrintDocument)
            prop_print_document = value
        End Set
    End Property

    ''' <summary>
    ''' Lays out every control in code: the form, a fill panel, a 20-pixel header panel docked to
    ''' its top, the three tool strips inside that header, and the preview control filling the rest
    ''' of the panel.
    ''' </summary>
    Public Sub New()
        With Me
            .ControlBox = True
            .WindowState = FormWindowState.Maximized
            .StartPosition = FormStartPosition.CenterScreen
            .FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow
            ' KeyPreview lets the form's KeyDown handler see keys before the focused control,
            ' which is how Escape closes the viewer from anywhere.
            .KeyPreview = True
            .Text = String.Empty
            .BackColor = MyColor.UserColourTextBackColor
            AddHandler .KeyDown, AddressOf Form_KeyDown
        End With


        '------------------------- Viewer Panel -----------------------------------
        With Pan_Viewer
            .Parent = Me
            .Name = "Pan_Viewer"
            .Visible = True
            .Dock = DockStyle.Fill
        End With
        '------------------------- Viewer Panel Header-----------------------------------
        With Pan_Viewer_Head
            .Parent = Pan_Viewer
            .Name = "Pan_Viewer_Head"
            .Visible = True
            .Height = 20
            .Dock = DockStyle.Top
        End With
        '------------------------- File toolStrip -------------------------------------
        With C1PP_FileStrip
            .Parent = Pan_Viewer_Head
            .Name = "C1PP_FileStrip"
            .Dock = DockStyle.None
            ' Print and Export share CmdBtn_Click with every other button, so each item needs a
            ' distinct Name for the dispatch there to pick the right branch.
            .Items.AddRange(New ToolStripItem() {C1PP_btnFilePrint, C1PP_btnFileSave})
            .GripStyle = ToolStripGripStyle.Visible
            .Size = New System.Drawing.Size(50, 25)
            .Top = 0
            .Left = 0
        End With
        '------------------------- File Print button -------------------------------------
        With C1PP_btnFilePrint
            .Name = "C1PP_btnFilePrint"
            .Image = My.Resources.print_icon
            .ImageTransparentColor = System.Drawing.Color.Magenta
            .BackColor = MyColor.UserColourTextBackColor
            .Size = New System.Drawing.Size(23, 22)
            .ToolTipText = "Print"
            AddHandler .Click, AddressOf CmdBtn_Click
        End With
        '------------------------- File Save button -------------------------------------
        With C1PP_btnFileSave
            .Name = "C1PP_btnFileSave"
            .Image = My.Resources.export_icon
            .ImageTransparentColor = System.Drawing.Color.Magenta
            .BackColor = MyColor.UserColourTextBackColor
            .Size = New System.Drawing.Size(23, 22)
            .ToolTipText = "Export"
            AddHandler .Click, AddressOf CmdBtn_Click
        End With
        '------------------------- zoom toolstrip -------------------------------------
        With C1PP_zoomStrip
            .Parent = Pan_Viewer_Head
            .Name = "C1Pp_zoomStrip"
            .Dock = DockStyle.None
            .Items.AddRange(New ToolStripItem() {C1PP_btnZoomOut, C1PP_txtZoomFactor, C1PP_dropZoomFactor, C1PP_btnZoomIn})
            .GripStyle = ToolStripGripStyle.Visible
            .Size = New System.Drawing.Size(1044, 25)
            .Top = C1PP_FileStrip.Top
            ' Placed right after the file strip. With the file strip at Left 0 and Width 50, this
            ' strip starts at 50, and the navigation strip then starts at 50 + 1044 = 1094.
            .Left = C1PP_FileStrip.Left + C1PP_FileStrip.Width
        End With
        '------------------------- Zoom Out button -------------------------------------
        With C1PP_btnZoomOut
            .Name = "C1Pp_btnZoomOut"
            .Image = My.Resources.Actions_zoom_out_icon
            .ImageTransparentColor = System.Drawing.Color.Magenta
            .BackColor = MyColor.UserColourTextBackColor
            .Size = New System.Drawing.Size(23, 22)
            ' The Tag strings are only labels; CmdBtn_Click dispatches on Name and never reads
            ' Tag.
            .Tag = "C1PreviewActionEnum.ZoomOut"
            .ToolTipText = "Zoom Out"
            AddHandler .Click, AddressOf CmdBtn_Click
        End With
        '------------------------- Zoom Factor Textbox -------------------------------------
        With C1PP_txtZoomFactor
            .Name = "C1Pp_txtZoomFactor"
            .Size = New System.Drawing.Size(50, 25)
            .Tag = "C1PreviewActionEnum.ZoomFactor"
            ' MaxLength limits typed input to three characters, so 999 is the highest zoom that
            ' can be typed. The 1000% menu item sets the text in code, which MaxLength does not
            ' restrict.
            .MaxLength = 3
            ' The integer 100 is implicitly converted to the string "100", which matches the 100%
            ' menu item checked below.
            .Text = 100
            ' Enter in this box is routed by Obj_KeyDown to CmdBtn_Click, where the typed
            ' percentage is applied.
            AddHandler .KeyDown, AddressOf Obj_KeyDown
            AddHandler .Validating, AddressOf Obj_Validating
        End With
        '------------------------- Zoom Factor DropDown Button -------------------------------------
        With C1PP_dropZoomFactor
            .Name = "C1Pp_dropZoomFactor"
            .Size = New System.Drawing.Size(13, 22)
            .Tag = "C1PreviewActionEnum.ZoomFactor"
            ' Fixed percentages come first, then a separator, then the four zoom modes.
            ' Set_Checked walks this same list and must skip the separator.
            .DropDown.Items.AddRange(New ToolStripMenuItem() {C1PP_dropZoomFactor_25, C1PP_dropZoomFactor_50, C1PP_dropZoomFactor_75, C1PP_dropZoomFactor_100, C1PP_dropZoomFactor_125, C1PP_dropZoomFactor_150, C1PP_dropZoomFactor_200, C1PP_dropZoomFactor_400, C1PP_dropZoomFactor_800, C1PP_dropZoomFactor_1000})
            .DropDown.Items.AddRange(New ToolStripSeparator() {C1PP_dropZoomFactor_Sep})
            .DropDown.Items.AddRange(New ToolStripMenuItem() {C1PP_dropZoomFactor_Actual, C1PP_dropZoomFactor_Page, C1PP_dropZoomFactor_Text, C1PP_dropZoomFactor_Whole})
        End With
        '------------------------- Zoom Factor 25 Button ---------------------------------------
        With C1PP_dropZoomFactor_25
            .Name = "C1PP_dropZoomFactor_25"
            .Size = New System.Drawing.Size(152, 22)
            .Checked = False
            .CheckState = CheckState.Unchecked
            .Text = "25%"
            AddHandler .Click, AddressOf CmdBtn_Click
        End With
        '------------------------- Zoom Factor 50 Button ---------------------------------------
        With C1PP_dropZoomFactor_50
            .Name = "C1PP_dropZoomFactor_50"
            .Size = New System.Drawing.Size(152, 22)
            .Checked = False
            .CheckState = CheckState.Unchecked
            .Text = "50%"
            AddHandler .Click, AddressOf CmdBtn_Click
        End With
        '------------------------- Zoom Factor 75 Button ---------------------------------------
        With C1PP_dropZoomFactor_75
            .Name = "C1PP_dropZoomFactor_75"
            .Size = New System.Drawing.Size(152, 22)
            .Checked = False
            .CheckState = CheckState.Unchecked
            .Text = "75%"
            AddHandler .Click, AddressOf CmdBtn_Click
        End With
        '------------------------- Zoom Factor 100 Button ---------------------------------------
        With C1PP_dropZoomFactor_100
            .Name = "C1PP_dropZoomFactor_100"
            .Size = New System.Drawing.Size(152, 22)
            ' 100% is the only item checked at startup, matching the initial text of the zoom box.
            .Checked = True
            .CheckState = CheckState.Checked
            .Text = "100%"
            AddHandler .Click, AddressOf CmdBtn_Click
        End With
        '------------------------- Zoom Factor 125 Button ---------------------------------------
        With C1PP_dropZoomFactor_125
            .Name = "C1PP_dropZoomFactor_125"
            .Size = New System.Drawing.Size(152, 22)
            .Checked = False
            .CheckState = CheckState.Unchecked
            .Text = "125%"
            AddHandler .Click, AddressOf CmdBtn_Click
        End With
        '------------------------- Zoom Factor 150 Button ---------------------------------------
        With C1PP_dropZoomFactor_150
            .Name = "C1PP_dropZoomFactor_150"
            .Size = New System.Drawing.Size(152, 22)
            .Checked = False
            .CheckState = CheckState.Unchecked
            .Text = "150%"
            AddHandler .Click, AddressOf CmdBtn_Click
        End With
        '------------------------- Zoom Factor 200 Button ---------------------------------------
        With C1PP_dropZoomFactor_200
            .Name = "C1PP_dropZoomFactor_200"
            .Size = New System.Drawing.Size(152, 22)
            .Checked = False
            .CheckState = CheckState.Unchecked
            .Text = "200%"
            AddHandler .Click, AddressOf CmdBtn_Click
        End With
        '------------------------- Zoom Factor 400 Button ---------------------------------------
        With C1PP_dropZoomFactor_400
            .Name = "C1PP_dropZoomFactor_400"
            .Size = New System.Drawing.Size(152, 22)
            .Checked = False
            .CheckState = CheckState.Unchecked
            .Text = "400%"
            AddHandler .Click, AddressOf CmdBtn_Click
        End With
        '------------------------- Zoom Factor 800 Button ---------------------------------------
        With C1PP_dropZoomFactor_800
            .Name = "C1PP_dropZoomFactor_800"
            .Size = New System.Drawing.Size(152, 22)
            .Checked = False
            .CheckState = CheckState.Unchecked
            .Text = "800%"
            AddHandler .Click, AddressOf CmdBtn_Click
        End With
        '------------------------- Zoom Factor 1000 Button ---------------------------------------
        With C1PP_dropZoomFactor_1000
            .Name = "C1PP_dropZoomFactor_1000"
            .Size = New System.Drawing.Size(152, 22)
            .Checked = False
            .CheckState = CheckState.Unchecked
            .Text = "1000%"
            AddHandler .Click, AddressOf CmdBtn_Click
        End With
        '------------------------- Zoom Factor Separator -------------------------------------
        With C1PP_dropZoomFactor_Sep
            .Name = "C1PP_dropZoomFactor_Sep"
            .Size = New System.Drawing.Size(152, 22)
        End With
        '------------------------- Zoom Factor Actual Button ---------------------------------------
        With C1PP_dropZoomFactor_Actual
            .Name = "C1PP_dropZoomFactor_Actual"
            .Size = New System.Drawing.Size(152, 22)
            .Checked = False
            .CheckState = CheckState.Unchecked
            .Text = "Actual Size"
            AddHandler .Click, AddressOf CmdBtn_Click
        End With
        '------------------------- Zoom Factor Page Button ---------------------------------------
        With C1PP_dropZoomFactor_Page
            .Name = "C1PP_dropZoomFactor_Page"
            .Size = New System.Drawing.Size(152, 22)
            .Checked = False
            .CheckState = CheckState.Unchecked
            .Text = "Page width"
            AddHandler .Click, AddressOf CmdBtn_Click
        End With
        '------------------------- Zoom Factor Text Button ---------------------------------------
        With C1PP_dropZoomFactor_Text
            .Name = "C1PP_dropZoomFactor_Text"
            .Size = New System.Drawing.Size(152, 22)
            .Checked = False
            .CheckState = CheckState.Unchecked
            .Text = "Text width"
            AddHandler .Click, AddressOf CmdBtn_Click
        End With
        '------------------------- Zoom Factor Whole page Button ---------------------------------------
        With C1PP_dropZoomFactor_Whole
            .Name = "C1PP_dropZoomFactor_Whole"
            .Size = New System.Drawing.Size(152, 22)
            .Checked = False
            .CheckState = CheckState.Unchecked
            .Text = "Whole page"
            AddHandler .Click, AddressOf CmdBtn_Click
        End With
        '------------------------- Zoom In button -------------------------------------
        With C1PP_btnZoomIn
            .Name = "C1Pp_btnZoomIn"
            .Image = My.Resources.Actions_zoom_in_icon
            .ImageTransparentColor = System.Drawing.Color.Magenta
            .Size = New System.Drawing.Size(23, 22)
            .Tag = "C1PreviewActionEnum.ZoomIn"
            .ToolTipText = "Zoom In"
            AddHandler .Click, AddressOf CmdBtn_Click
        End With
        '------------------------- navigation toolstrip -------------------------------------
        With C1PP_navigationStrip
            .Parent = Pan_Viewer_Head
            .Name = "C1PP_navigationStrip"
            .Dock = DockStyle.None
            .GripStyle = ToolStripGripStyle.Visible
            .Items.AddRange(New ToolStripItem() {C1PP_btnGoFirst, C1PP_btnGoPrev, C1PP_lblPage, C1PP_txtPageNo, _
                                                C1PP_lblOfPages, C1PP_btnGoNext, C1PP_btnGoLast})
            .Top = C1PP_zoomStrip.Top
            ' Follows the zoom strip using the same Left + Width rule, so moving or resizing the
            ' zoom strip shifts this strip too.
            .Left = C1PP_zoomStrip.Left + C1PP_zoomStrip.Width
            .Width = 300
            .Height = 25
        End With
        '------------------------- Go To First Page Button ---------------------------------------
        With C1PP_btnGoFirst
            .Image = My.Resources.Actions_go_first_icon
            .ImageTransparentColor = System.Drawing.Color.Magenta
            .Name = "C1Pp_btnGoFirst"
            .Size = New System.Drawing.Size(23, 22)
            .Tag = "C1PreviewActionEnum.GoFirst"
            .ToolTipText = "Go To First Page"
            AddHandler .Click, AddressOf CmdBtn_Click
        End With
        '------------------------- Go To Previous Page Button ---------------------------------------
        With C1PP_btnGoPrev
            .Image = My.Resources.Actions_go_previous_view_icon
            .ImageTransparentColor = System.Drawing.Color.Magenta
            .Name = "C1Pp_btnGoPrev"
            .Size = New System.Drawing.Size(23, 22)
            .Tag = "C1PreviewActionEnum.GoPrev"
            .ToolTipText = "Go To Previous Page"
            AddHandler .Click, AddressOf CmdBtn_Click
        End With
        '------------------------- Page Label ---------------------------------------
        With C1PP_lblPage
            .Size = New System.Drawing.Size(33, 22)
            .Tag = "C1PreviewActionEnum.GoPageLabel"
            .Text = "Page"
        End With
        '------------------------- Page no Textbox -------------------------------------
        With C1PP_txtPageNo
            .Name = "C1Pp_txtPageNo"
            .Size = New System.Drawing.Size(37, 25)
            .Tag = "C1PreviewActionEnum.GoPageNumber"
            ' Enter here triggers the page jump in CmdBtn_Click; the box shows 1-based page
            ' numbers while the preview control uses 0-based indexes.
            AddHandler .KeyDown, AddressOf Obj_KeyDown
            AddHandler .Validating, AddressOf Obj_Validating
        End With
        '------------------------- Page count Label ---------------------------------------
        With C1PP_lblOfPages
            .Name = "C1Pp_lblOfPages"
            .Size = New System.Drawing.Size(27, 22)
            .Tag = "C1PreviewActionEnum.GoPageCount"
            .Text = "of 0"
        End With
        '------------------------- Go To Next Page Button ---------------------------------------
        With C1PP_btnGoNext
            .Image = My.Resources.Actions_go_next_view_icon
            .ImageTransparentColor = System.Drawing.Color.Magenta
            .Name = "C1Pp_btnGoNext"
            .Size = New System.Drawing.Size(23, 22)
            .Tag = "C1PreviewActionEnum.GoNext"
            .ToolTipText = "Go To Next Page"
            AddHandler .Click, AddressOf CmdBtn_Click
        End With
        '------------------------- Go To Last Page Button ---------------------------------------
        With C1PP_btnGoLast
            .Image = My.Resources.Actions_go_last_icon
            .ImageTransparentColor = System.Drawing.Color.Magenta
            .Name = "C1Pp_btnGoLast"
            .Size = New System.Drawing.Size(23, 22)
            .Tag = "C1PreviewActionEnum.GoLast"
            .ToolTipText = "Go To Last Page"
            AddHandler .Click, AddressOf CmdBtn_Click
        End With
        '------------------------- Viewer Panel -----------------------------------
        With Document_Viewer
            .Parent = Pan_Viewer
            .Name = "Document_Viewer"
            .Dock = DockStyle.Fill
            .Visible = True

        End With

    End Sub

    ''' <summary>
    ''' One handler for all buttons, menu items and the two text boxes. Because sender is Object,
    ''' `.Name` inside the With block is resolved at run time, and the first branch whose control
    ''' Name equals the sender's Name runs. Any exception in the preview calls is caught and
    ''' reported through MyMsg.Show_Msg with a label naming this method.
    ''' </summary>
    Private Sub CmdBtn_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            With sender
                If .Name = C1PP_btnFilePrint.Name Then
                    Page_No = 0
                    Document_Viewer.Print()
                ElseIf .Name = C1PP_btnFileSave.Name Then
                    Page_No = 0
                    ' The export file name falls back to the report title when no export name was
                    ' given. For example, an empty export name and the title "Sales" give the
                    ' fixed folder prefix followed by "Sales".
                    Dim v_file_name As String = Prop_Export_FileName
                    If v_file_name = String.Empty Then v_file_name = Prop_Report_Title
                    Document_Viewer.FileSave("C:\ELLERA_Report\" & v_file_name)
                ElseIf .Name = C1PP_btnGoFirst.Name Then
                    ' StartPageIdx is 0-based, so each navigation branch writes StartPageIdx + 1
                    ' into the page box. First page: index 0, shown as 1.
                    Document_Viewer.StartPageIdx = 0
                    C1PP_txtPageNo.Text = Document_Viewer.StartPageIdx + 1
                ElseIf .Name = C1PP_btnGoLast.Name Then
                    ' The last index is the page count minus one. Five pages give index 4, shown
                    ' as 5; with no pages the index works out to -1.
                    Document_Viewer.StartPageIdx = Document_Viewer.Pages.Count() - 1
                    C1PP_txtPageNo.Text = Document_Viewer.StartPageIdx + 1
                ElseIf .Name = C1PP_btnGoNext.Name Then
                    ' Next and previous let the preview control move its own start page; the new
                    ' index is read back afterwards so the box matches what the control actually
                    ' did.
                    Document_Viewer.DoGoNextPage()
                    C1PP_txtPageNo.Text = Document_Viewer.StartPageIdx + 1
                ElseIf .Name = C1PP_btnGoPrev.Name Then
                    Document_Viewer.DoGoPreviousPage()
                    C1PP_txtPageNo.Text = Document_Viewer.StartPageIdx + 1
                ElseIf .Name = C1PP_txtPageNo.Name Then
                    ' Converts the typed 1-based number to a 0-based index. Val reads leading
                    ' digits, so "3" and "3x" both give 3 and index 2, while text with no leading
                    ' digits gives 0 and index -1.
                    Document_Viewer.StartPageIdx = CDbl(Val(C1PP_txtPageNo.Text)) - 1
                ElseIf .name = C1PP_btnZoomIn.Name Then
                    Document_Viewer.DoZoomIn()
                    ' The control picks the new zoom step itself; its factor is turned into a
                    ' whole percentage for display. A factor of 0.6667 becomes Round(66.67) = 67.
                    C1PP_txtZoomFactor.Text = Math.Round(Document_Viewer.ZoomFactor * 100.0, 0)
                ElseIf .name = C1PP_btnZoomOut.Name Then
                    Document_Viewer.DoZoomOut()
                    C1PP_txtZoomFactor.Text = Math.Round(Document_Viewer.ZoomFactor * 100.0, 0)
                ' Each fixed-percentage item first updates the check marks, then sets the factor
                ' as the percentage divided by 100 (25 gives 0.25), and writes the percentage text
                ' directly instead of reading it back.
                ElseIf .name = C1PP_dropZoomFactor_25.Name Then
                    Set_Checked(sender)
                    Document_Viewer.ZoomFactor = 0.25
                    C1PP_txtZoomFactor.Text = "25"
                ElseIf .name = C1PP_dropZoomFactor_50.Name Then
                    Set_Checked(sender)
                    Document_Viewer.ZoomFactor = 0.5
                    C1PP_txtZoomFactor.Text = "50"
                ElseIf .name = C1PP_dropZoomFactor_75.Name Then
                    Set_Checked(sender)
                    Document_Viewer.ZoomFactor = 0.75
                    C1PP_txtZoomFactor.Text = "75"
                ElseIf .name = C1PP_dropZoomFactor_100.Name Then
                    Set_Checked(sender)
                    Document_Viewer.ZoomFactor = 1
                    C1PP_txtZoomFactor.Text = "100"
                ElseIf .name = C1PP_dropZoomFactor_125.Name Then
                    Set_Checked(sender)
                    Document_Viewer.ZoomFactor = 1.25
                    C1PP_txtZoomFactor.Text = "125"
                ElseIf .name = C1PP_dropZoomFactor_150.Name Then
                    Set_Checked(sender)
                    Document_Viewer.ZoomFactor = 1.5
                    C1PP_txtZoomFactor.Text = "150"
                ElseIf .name = C1PP_dropZoomFactor_200.Name Then
                    Set_Checked(sender)
                    Document_Viewer.ZoomFactor = 2
                    C1PP_txtZoomFactor.Text = "200"
                ElseIf .name = C1PP_dropZoomFactor_400.Name Then
                    Set_Checked(sender)
                    Document_Viewer.ZoomFactor = 4
                    C1PP_txtZoomFactor.Text = "400"
                ElseIf .name = C1PP_dropZoomFactor_800.Name Then
                    Set_Checked(sender)
                    Document_Viewer.ZoomFactor = 8
                    C1PP_txtZoomFactor.Text = "800"
                ElseIf .name = C1PP_dropZoomFactor_1000.Name Then
                    Set_Checked(sender)
                    Document_Viewer.ZoomFactor = 10
                    C1PP_txtZoomFactor.Text = "1000"
                ElseIf .name = C1PP_dropZoomFactor_Actual.Name Then
                    Set_Checked(sender)
                    ' The mode items set a ZoomMode instead of a factor and then read back the
                    ' factor the control now reports, so the box shows the resulting percentage,
                    ' such as 100 for actual size at its default scale.
                    Document_Viewer.ZoomMode = C1.Win.C1Preview.ZoomModeEnum.ActualSize
                    C1PP_txtZoomFactor.Text = Math.Round(Document_Viewer.ZoomFactor * 100.0, 0)
                ElseIf .name = C1PP_dropZoomFactor_Page.Name Then
                    Set_Checked(sender)
                    Document_Viewer.ZoomMode = C1.Win.C1Preview.ZoomModeEnum.PageWidth
                    C1PP_txtZoomFactor.Text = Math.Round(Document_Viewer.ZoomFactor * 100.0, 0)
                ElseIf .name = C1PP_dropZoomFactor_Text.Name Then
                    Set_Checked(sender)
                    Document_Viewer.ZoomMode = C1.Win.C1Preview.ZoomModeEnum.TextWidth
                    C1PP_txtZoomFactor.Text = Math.Round(Document_Viewer.ZoomFactor * 100.0, 0)
                ElseIf .name = C1PP_dropZoomFactor_Whole.Name Then
                    Set_Checked(sender)
                    Document_Viewer.ZoomMode = C1.Win.C1Preview.ZoomModeEnum.WholePage
                    C1PP_txtZoomFactor.Text = Math.Round(Document_Viewer.ZoomFactor * 100.0, 0)
                ElseIf .name = C1PP_txtZoomFactor.Name Then
                    ' Applies the typed percentage as a fraction: "150" gives Val 150 and a factor
                    ' of 1.5. This branch runs only through Enter in the zoom box, via
                    ' Obj_KeyDown.
                    Document_Viewer.ZoomFactor = Val(C1PP_txtZoomFactor.Text) / 100.0
                End If
            End With
        Catch ex As Exception
            MyMsg.Show_Msg(ex.Message, Name & " - CmdBtn_Click")
        End Try

    End Sub
    ''' <summary>
    ''' Gives the zoom drop-down radio-button behaviour. Every menu item is unchecked, and the item
    ''' whose Name matches the sender is checked, so exactly that one stays ticked.
    ''' </summary>
    Private Sub Set_Checked(ByVal sender As Object)
        Try
            Dim prn_zoom_factor As ToolStripDropDownButton = C1PP_dropZoomFactor
            Dim DropDown_Menu As System.Windows.Forms.ToolStripMenuItem
            For I As Integer = 0 To prn_zoom_factor.DropDownItems.Count - 1 Step 1
                ' Separators are identified by comparing type names case-insensitively and
                ' skipped, because the next step treats each item as a ToolStripMenuItem.
                If prn_zoom_factor.DropDownItems(I).GetType().ToString().ToUpper() = ("System.Windows.Forms.ToolStripSeparator").ToUpper Then
                    Continue For
                End If


                ' An implicit narrowing conversion from ToolStripItem; it succeeds here because
                ' the only non-menu item in the list was skipped above.
                DropDown_Menu = prn_zoom_factor.DropDownItems(I)
                DropDown_Menu.Checked = False
                ' Because the unchecking happens item by item in the same loop, the matching item
                ' is unchecked and then immediately re-checked through sender.
                If prn_zoom_factor.DropDownItems(I).Name = sender.Name Then
                    sender.Checked = True
                End If

            Next
        Catch ex As Exception
            MyMsg.Show_Msg(ex.Message, Name & " - Set_Checked")
        End Try
    End Sub
    ''' <summary>
    ''' Receives keys first because KeyPreview is on; Escape closes the form, which also ends the
    ''' ShowDialog call in Execute.
    ''' </summary>
    Private Sub Form_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Try

            If e.KeyCode = Keys.Escape Then
                Me.Close()
                Exit Sub
            End If
        Catch ex As Exception
            MyMsg.Show_Msg(ex.Message, Name & " - Form_KeyDown")
        End Try
    End Sub

    ''' <summary>
    ''' Handles keys for the zoom and page text boxes. Escape closes the form, and Enter applies the
    ''' box's value by calling CmdBtn_Click with the same sender, so the Name-based dispatch there
    ''' picks the zoom or page branch.
    ''' </summary>
    Private Sub Obj_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        Dim Rtn As Boolean = False
        Try
            With sender
                If e.KeyCode = Keys.Escape Then
                    Me.Close()
                    Exit Sub
                End If

                ' Marking Enter handled and suppressing the key press stops the key from reaching
                ' the text box as a character after its value has been applied.
                If e.KeyCode = Keys.Enter Then
                    e.Handled = True
                    e.SuppressKeyPress = True

                    If .name = C1PP_txtZoomFactor.Name Then
                        CmdBtn_Click(sender, New EventArgs)
                    ElseIf .name = C1PP_txtPageNo.Name Then
                        CmdBtn_Click(sender, New EventArgs)
                    End If
                End If
            End With
        Catch ex As Exception
            MyMsg.Show_Msg(ex.Message, Name & " - Obj_KeyDown")
        End Try
    End Sub
    Private Sub Obj_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        Try
            With sender
            End With
        Catch ex As Exception
            MyMsg.Show_Msg(ex.Message, Name & " - Obj_Validating")
        End Try
    End Sub
 
    ''' <summary>
    ''' Entry point for callers. It must run after DocViewer_document is set, because the document
    ''' is copied into the preview control only here.
    ''' </summary>
    Public Sub Execute()
        Try
            Document_Viewer.Document = prop_print_document
            ' Shows the form modally, so this call returns only after the user closes the viewer
            ' with Escape or the window controls.
            Me.ShowDialog()
        Catch ex As Exception
            MyMsg.Show_Msg(ex.Message, Name & " - Execute_Document_Viewer")
        End Try
    End Sub

    End Class
