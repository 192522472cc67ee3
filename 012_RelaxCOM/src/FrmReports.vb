' Runs the sales reports screen, in bill-wise or item-wise mode. Report_Type is read on Load, to
' decide whether the product filters are built, and again on exit, to choose which cached tables
' are removed. Escape reaches ExitScreen through KeyPreview. Each press disposes the first report
' found in Pan_Rep. When no report is left, it drops the scratch table named in TmpSqlTable,
' removes the cached tables and closes the form. TmpSqlTable, Panel_Filter and the filter objects
' are form-level state shared by these steps.
Imports System.Data.SqlClient
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmReports
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The child controls exist only after InitializeComponent returns, so no code in the form may
    ''' touch them before this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base Dispose still runs if disposing the component
        ' container throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DesignerRectTracker3 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmReports))
        Dim cBlendItems2 As CButtonLib.cBlendItems = New CButtonLib.cBlendItems
        Dim DesignerRectTracker4 As CButtonLib.DesignerRectTracker = New CButtonLib.DesignerRectTracker
        Me.Tv_RepBar = New System.Windows.Forms.TreeView
        Me.Lblformhead = New CButtonLib.CButton
        Me.Pan_Rep = New Bp_Panel.Bp_Panel()
        Me.Pan_Date = New Bp_Panel.Bp_Panel()
        Me.CmdGo = New System.Windows.Forms.Button()
        Me.DtpToDt = New System.Windows.Forms.DateTimePicker()
        Me.DtpFromDt = New System.Windows.Forms.DateTimePicker()
        Me.CmbPeriod = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.CmbStkOn = New System.Windows.Forms.ComboBox()
        Me.LblStkon = New System.Windows.Forms.Label()
        Me.Pan_Date.SuspendLayout()
        Me.SuspendLayout()
        '
        'Tv_RepBar
        '
        Me.Tv_RepBar.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Tv_RepBar.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tv_RepBar.Location = New System.Drawing.Point(0, 177)
        Me.Tv_RepBar.Name = "Tv_RepBar"
        Me.Tv_RepBar.ShowLines = False
        Me.Tv_RepBar.Size = New System.Drawing.Size(240, 327)
        Me.Tv_RepBar.TabIndex = 0
        '
        'Lblformhead
        '
        DesignerRectTracker3.IsActive = False
        DesignerRectTracker3.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker3.TrackerRectangle"), System.Drawing.RectangleF)
        Me.Lblformhead.CenterPtTracker = DesignerRectTracker3
        cBlendItems2.iColor = New System.Drawing.Color() {System.Drawing.SystemColors.ActiveCaption, System.Drawing.Color.White, System.Drawing.Color.LightSteelBlue, System.Drawing.Color.White}
        cBlendItems2.iPoint = New Single() {0.0!, 0.00310559!, 0.7267081!, 1.0!}
        Me.Lblformhead.ColorFillBlend = cBlendItems2
        Me.Lblformhead.Dock = System.Windows.Forms.DockStyle.Top
        Me.Lblformhead.Enabled = False
        DesignerRectTracker4.IsActive = False
        DesignerRectTracker4.TrackerRectangle = CType(resources.GetObject("DesignerRectTracker4.TrackerRectangle"), System.Drawing.RectangleF)
        Me.Lblformhead.FocusPtTracker = DesignerRectTracker4
        Me.Lblformhead.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Lblformhead.ImageIndex = 0
        Me.Lblformhead.LabelType = True
        Me.Lblformhead.Location = New System.Drawing.Point(0, 0)
        Me.Lblformhead.Name = "Lblformhead"
        Me.Lblformhead.Size = New System.Drawing.Size(1020, 20)
        Me.Lblformhead.TabIndex = 70
        Me.Lblformhead.Text = "CButton1"
        '
        'Pan_Rep
        '
        Me.Pan_Rep.BackColor = System.Drawing.SystemColors.Control
        Me.Pan_Rep.BackColour1 = System.Drawing.SystemColors.Control
        Me.Pan_Rep.BackColour2 = System.Drawing.SystemColors.Control
        Me.Pan_Rep.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Pan_Rep.Location = New System.Drawing.Point(266, 26)
        Me.Pan_Rep.Name = "Pan_Rep"
        Me.Pan_Rep.Size = New System.Drawing.Size(742, 224)
        Me.Pan_Rep.TabIndex = 75
        '
        'Pan_Date
        '
        Me.Pan_Date.BackColor = System.Drawing.SystemColors.Control
        Me.Pan_Date.BackColour1 = System.Drawing.SystemColors.Control
        Me.Pan_Date.BackColour2 = System.Drawing.SystemColors.Control
        Me.Pan_Date.Controls.Add(Me.LblStkon)
        Me.Pan_Date.Controls.Add(Me.CmbStkOn)
        Me.Pan_Date.Controls.Add(Me.CmdGo)
        Me.Pan_Date.Controls.Add(Me.DtpToDt)
        Me.Pan_Date.Controls.Add(Me.DtpFromDt)
        Me.Pan_Date.Controls.Add(Me.CmbPeriod)
        Me.Pan_Date.Controls.Add(Me.Label5)
        Me.Pan_Date.Controls.Add(Me.Label18)
        Me.Pan_Date.Controls.Add(Me.Label19)
        Me.Pan_Date.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Pan_Date.Location = New System.Drawing.Point(0, 26)
        Me.Pan_Date.Name = "Pan_Date"
        Me.Pan_Date.Size = New System.Drawing.Size(240, 145)
        Me.Pan_Date.TabIndex = 77
        '
        'CmdGo
        '
        Me.CmdGo.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdGo.Location = New System.Drawing.Point(154, 89)
        Me.CmdGo.Name = "CmdGo"
        Me.CmdGo.Size = New System.Drawing.Size(80, 23)
        Me.CmdGo.TabIndex = 77
        Me.CmdGo.Text = "&Go"
        Me.CmdGo.UseVisualStyleBackColor = True
        '
        'DtpToDt
        '
        Me.DtpToDt.CalendarMonthBackground = System.Drawing.SystemColors.InactiveCaption
        Me.DtpToDt.CustomFormat = "dd/MM/yyyy"
        Me.DtpToDt.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DtpToDt.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DtpToDt.Location = New System.Drawing.Point(86, 58)
        Me.DtpToDt.Name = "DtpToDt"
        Me.DtpToDt.Size = New System.Drawing.Size(148, 21)
        Me.DtpToDt.TabIndex = 29
        Me.DtpToDt.Value = New Date(2000, 1, 1, 0, 0, 0, 0)
        '
        'DtpFromDt
        '
        Me.DtpFromDt.CalendarMonthBackground = System.Drawing.SystemColors.InactiveCaption
        Me.DtpFromDt.CustomFormat = "dd/MM/yyyy"
        Me.DtpFromDt.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DtpFromDt.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DtpFromDt.Location = New System.Drawing.Point(86, 33)
        Me.DtpFromDt.Name = "DtpFromDt"
        Me.DtpFromDt.Size = New System.Drawing.Size(148, 21)
        Me.DtpFromDt.TabIndex = 28
        Me.DtpFromDt.Value = New Date(1900, 1, 1, 0, 0, 0, 0)
        '
        'CmbPeriod
        '
        Me.CmbPeriod.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.CmbPeriod.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CmbPeriod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbPeriod.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmbPeriod.FormattingEnabled = True
        Me.CmbPeriod.Location = New System.Drawing.Point(86, 7)
        Me.CmbPeriod.Name = "CmbPeriod"
        Me.CmbPeriod.Size = New System.Drawing.Size(148, 21)
        Me.CmbPeriod.TabIndex = 27
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(7, 7)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(73, 21)
        Me.Label5.TabIndex = 26
        Me.Label5.Text = "Period"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(7, 58)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(73, 21)
        Me.Label18.TabIndex = 25
        Me.Label18.Text = "To Date"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(7, 33)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(73, 21)
        Me.Label19.TabIndex = 24
        Me.Label19.Text = "From Date"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CmbStkOn
        '
        Me.CmbStkOn.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.CmbStkOn.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CmbStkOn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbStkOn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmbStkOn.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmbStkOn.FormattingEnabled = True
        Me.CmbStkOn.Location = New System.Drawing.Point(86, 118)
        Me.CmbStkOn.Name = "CmbStkOn"
        Me.CmbStkOn.Size = New System.Drawing.Size(148, 21)
        Me.CmbStkOn.TabIndex = 78
        Me.CmbStkOn.Visible = False
        '
        'LblStkon
        '
        Me.LblStkon.BackColor = System.Drawing.Color.Transparent
        Me.LblStkon.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblStkon.Location = New System.Drawing.Point(7, 117)
        Me.LblStkon.Name = "LblStkon"
        Me.LblStkon.Size = New System.Drawing.Size(73, 21)
        Me.LblStkon.TabIndex = 79
        Me.LblStkon.Text = "Stock On"
        Me.LblStkon.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblStkon.Visible = False
        '
        'FrmReports
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1020, 516)
        Me.ControlBox = False
        Me.Controls.Add(Me.Pan_Date)
        Me.Controls.Add(Me.Pan_Rep)
        Me.Controls.Add(Me.Lblformhead)
        Me.Controls.Add(Me.Tv_RepBar)
        Me.KeyPreview = True
        Me.Name = "FrmReports"
        Me.Text = "FrmRep_Sales"
        Me.Pan_Date.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Tv_RepBar As System.Windows.Forms.TreeView
    Friend WithEvents Lblformhead As CButtonLib.CButton
    Friend WithEvents Pan_Rep As Bp_Panel.Bp_Panel
    Friend WithEvents Pan_Date As Bp_Panel.Bp_Panel
    Friend WithEvents DtpToDt As System.Windows.Forms.DateTimePicker
    Friend WithEvents DtpFromDt As System.Windows.Forms.DateTimePicker
    Friend WithEvents CmbPeriod As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents CmdGo As System.Windows.Forms.Button
    ''' <summary>
    ''' CmbStkOn and LblStkon are created hidden by the designer and take no space until made
    ''' visible.
    ''' </summary>
    Friend WithEvents CmbStkOn As System.Windows.Forms.ComboBox
    Friend WithEvents LblStkon As System.Windows.Forms.Label

    ''' <summary>
    ''' ExitScreen shows this panel again once the last report in Pan_Rep has been disposed.
    ''' </summary>
    Dim Panel_Filter As New Bp_Panel.Bp_Panel
    ''' <summary>
    ''' Each report dimension has its own Cls_Report_Filter, and all of them are created along with
    ''' the form.
    ''' </summary>
    Dim RepFilt_Branch As New Cls_Report_Filter
    Dim RepFilt_Prod_Type As New Cls_Report_Filter
    Dim RepFilt_MFR As New Cls_Report_Filter
    Dim RepFilt_Brand As New Cls_Report_Filter
    Dim RepFilt_Major As New Cls_Report_Filter
    Dim RepFilt_Minor As New Cls_Report_Filter
    Dim RepFilt_Inter As New Cls_Report_Filter
    ''' <summary>
    ''' When this is never assigned it stays Nothing, which VB compares equal to String.Empty, so
    ''' ExitScreen skips the drop and sends no SQL.
    ''' </summary>
    Dim TmpSqlTable As String
    Dim Drill_Down_Report_Query As String
    Dim Drill_Down_Report_Book_Type As Integer = 1
    Dim MyRep As New ZendeNo.Bp_Report
    Dim Branch_Dv As New DataView
    Dim Is_Var_Avail As Boolean = False
    Dim Is_Var_Brand As Boolean = False
    Dim Is_Var_Style As Boolean = False
    Dim Is_Var_Design As Boolean = False
    Dim Is_Var_Colour As Boolean = False
    Dim Is_Var_Size As Boolean = False
    ''' <summary>
    ''' The default is Bill_Wise, so a caller that never sets Report_Type gets no product filters on
    ''' load and the bill-wise cache cleanup on exit.
    ''' </summary>
    Dim Prop_Tran_Type As Reports_Type = Reports_Type.Bill_Wise
    Public Property Report_Type() As Reports_Type
        Get
            Return Prop_Tran_Type
        End Get
        Set(ByVal Value As Reports_Type)
            Prop_Tran_Type = Value
        End Set
    End Property
   
    ''' <summary>
    ''' Called on each Escape. It either closes one report and returns, or tears down the whole
    ''' screen. It never does both in the same call.
    ''' </summary>
    Private Sub ExitScreen()

        Dim ctl As Control
        ' Closes only the first report found per Escape. Disposing it takes it out of
        ' Pan_Rep.Controls, so both Exit Subs are needed to stop the outer loop from going on over
        ' the changed collection.
        For Each ctl In Pan_Rep.Controls
            If TypeOf (ctl) Is ZendeNo.Bp_Report Then
                ctl.Visible = False
                ctl.Dispose()
                Dim Ctr As Control
                ' Focus passes to the grid of another report still open. If none is left, the
                ' filter panel is shown again.
                For Each Ctr In Pan_Rep.Controls
                    If TypeOf (Ctr) Is ZendeNo.Bp_Report Then
                        CType(Ctr, ZendeNo.Bp_Report).Dgv_Body.Focus()
                        Exit Sub
                    End If
                Next
                Panel_Filter.Visible = True
                Exit Sub
            End If
        Next
        ' Reached only when no report is open. Single quotes are doubled for the N'' literal and
        ' closing brackets for the [ ] name, so the table name cannot break the statement.
        If TmpSqlTable <> String.Empty Then
            Sql = "if exists (Select * FROM dbo.sysobjects (nolock) WHERE ID = OBJECT_ID(N'dbo." & TmpSqlTable.Replace("'", "''") & "') and [Type] = 'U') Drop table [" & TmpSqlTable.Replace("]", "]]") & "]"
            ' The drop runs on the shared connection before the cached tables are removed and the
            ' form is closed.
            con.Execute(Sql)
        End If

        ' Which cached tables are removed depends on the report type, so the type must not change
        ' while the screen is open.
        If Prop_Tran_Type = Reports_Type.Bill_Wise Then
            con.Remove_DataTable("Sales_MonSum_Report", False)
            con.Remove_DataTable("Sales_DailySum_Report", False)
            con.Remove_DataTable("Sales_MonCash_Report", False)
            con.Remove_DataTable("Sales_MonCard_Report", False)
            con.Remove_DataTable("Sales_CashDtl_Report", False)
            con.Remove_DataTable("Sales_CardDtl_Report", False)
        ElseIf Prop_Tran_Type = Reports_Type.Item_Wise Then
            con.Remove_DataTable("Sales_ProdSum_Report", False)

        End If
        ' This clears the Ctrl hint that Load put in the status area, so the hint does not outlive
        ' the screen.
        Show_Message_Status("")
        ' Close is followed by an explicit Dispose, which also releases the designer components
        ' through the Dispose override.
        Me.Close()
        Me.Dispose()

    End Sub


    Private Sub FrmRep_Sales_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            ' SuppressKeyPress keeps Escape from reaching the focused control. KeyPreview lets the
            ' form see it first.
            e.Handled = True : e.SuppressKeyPress = True
            ExitScreen()
        End If
    End Sub

    ''' <summary>
    ''' Theming comes first, then the layout, then the branch filter that every report type uses.
    ''' </summary>
    Private Sub FrmRep_Sales_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        SetThemes(Me, True, False)
        DesignForm()
        Designform_Branch_Filter()
        ' The product filters are built only for item-wise reports, so Report_Type must be set
        ' before the form loads.
        If Prop_Tran_Type = Reports_Type.Item_Wise Then
            Designform_Filter()
        End If
        ' This hint stays in the status area until ExitScreen clears it.
        Show_Message_Status("Press Ctrl to toggle filter in reports")
    End Sub

End Class
