' Runs a touch-screen form that starts and ends the till's work session and previews or prints
' session reports. On load it builds the controls through the read-only getters and fills the
' report type, period and session lists from queries. It then checks whether a session is open, to
' decide whether Start or End is enabled, and shows a refresh preview. The period choice drives
' the date pickers. PrintBill copies those choices and the company details into the shared
' Cls_Print object and then calls its report method. Start, End and Exit all finish by closing and
' disposing the form, and Escape is routed to Exit.
Imports VeldeDex.ModCommon

Imports Bp_Panel

Imports CButtonLib.CButton


Public Class FrmSessionTouch
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Several getters read theme colours, so Load sets UserColourTheme before any control is
    ''' built.
    ''' </summary>
    Private MyTheme As New ZendeNo.Cls_ColorTheme
    ''' <summary>
    ''' Shared across every PrintBill call. Print_FromDate and Print_ToDate are only set in period
    ''' mode, so in session mode they keep whatever an earlier period report left in them.
    ''' </summary>
    Private Bill_PrintCls As New Cls_Print
    ''' <summary>
    ''' Set by the getters. Pan_Right's width is computed from Pan_Left, and the print buttons are
    ''' positioned from Pan_Top's client size.
    ''' </summary>
    Dim Pan_Left As Panel
    Dim Pan_Right As Panel
    Dim Pan_Top As Panel

#Region "Declarations"
    ''' <summary>
    ''' These values double as the Code values that SetPeriod writes into its query, and they are
    ''' compared against Cmb_Period.SelectedValue. They must match the literal 0 that PrintBill
    ''' tests for Session.
    ''' </summary>
    Private Enum Report_Period
        Session = 0
        Today_Date = 1
        Yesterday_Date = 2
        This_Month = 3
        Past_Month = 4
        This_Year = 5
        Period = 6
    End Enum
#End Region

#Region "Objects"
    Private Cmb_Type As ComboBox
    Private Cmb_Period As ComboBox
    Private Cmb_Session As ComboBox
    Private Dtp_From_Date As DateTimePicker
    Private Dtp_To_Date As DateTimePicker
    Private Btn_Print As Cls_Button
    Private Btn_Refresh As Cls_Button
    Private Rtb_Preview As RichTextBox
    Private Lbl_Session As Label
    Private Btn_Start As Cls_Button
    Private Btn_End As Cls_Button
    Private Btn_Exit As Cls_Button
    Private Lbl_Pend As Label
#End Region

#Region "Form Events"

    ''' <summary>
    ''' Double buffering reduces flicker while the panels and gradient buttons repaint.
    ''' </summary>
    Public Sub New()
        DoubleBuffered = True
    End Sub

    Private Sub Frm_Session_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The getters below each build a new control and overwrite their field, and several read
        ' fields set by earlier getters. Cmb_Period reads Cmb_Type, Dtp_From_Date reads
        ' Cmb_Session, Btn_Refresh reads Btn_Print, and Pan_Right reads Pan_Left's width. The
        ' order of these Add calls is therefore required, and each getter must be read only once.
        'Load Theme
        MyTheme.UserColourTheme = Def_MyColour

        ' KeyPreview lets the form's KeyDown see Escape before the focused control handles it.
        KeyPreview = True
        BackColor = MyTheme.UserColourTextBackColor

        Controls.Add(_Pan_Left)
        Controls.Add(_Pan_Right)


        Pan_Left.Controls.Add(_Rtb_Preview)
        Pan_Left.Controls.Add(_Pan_Top)
        Pan_Top.Controls.Add(_Cmb_Type)
        Pan_Top.Controls.Add(_Cmb_Period)
        Pan_Top.Controls.Add(_Cmb_Session)
        Pan_Top.Controls.Add(_Dtp_From_Date)
        Pan_Top.Controls.Add(_Dtp_To_Date)
        Pan_Top.Controls.Add(_Btn_Print)
        ' Each Cls_Button gets On_CreateControl only after it has been added to its parent panel.
        Btn_Print.On_CreateControl()
        Pan_Top.Controls.Add(_Btn_Refresh)
        Btn_Refresh.On_CreateControl()

        Pan_Right.Controls.Add(_Lbl_Session)
        Pan_Right.Controls.Add(_Btn_Start)
        Btn_Start.On_CreateControl()
        Pan_Right.Controls.Add(_Btn_End)
        Btn_End.On_CreateControl()
        Pan_Right.Controls.Add(_Btn_Exit)
        Btn_Exit.On_CreateControl()
        Pan_Right.Controls.Add(_Lbl_Pend)
        ' Reordering the z-order changes how the Top-docked label, buttons and pending-ticket
        ' label stack inside Pan_Right.
        Btn_Start.BringToFront()
        Btn_End.BringToFront()
        Lbl_Pend.BringToFront()

        ' SetType fires the type handler, which calls SetPeriod, and SetSession fires it again.
        ' The period list is therefore rebuilt more than once and ends on its first entry, By
        ' Session.
        SetType()
        SetPeriod()
        SetSession()
        ' Needs Lbl_Session, Lbl_Pend and both session buttons already built.
        Verify_Session()
        ' Runs the Refresh path once, so the preview box shows the default report as soon as the
        ' form opens. The empty DataView is not read by that path.
        Obj_Button_Selected(Btn_Refresh, New DataView)
    End Sub

    Private Sub FrmSessionTouch_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Escape is swallowed here and treated as pressing Exit.
        If e.KeyCode = Keys.Escape Then
            e.SuppressKeyPress = True
            e.Handled = True
            Obj_Button_Selected(Btn_Exit, New DataView)
        End If
    End Sub

    ''' <summary>
    ''' Attached to the three combo boxes. Enter moves focus on as Tab would, and Escape closes the
    ''' form through the Exit path. Any error is shown with the form name rather than thrown.
    ''' </summary>
    Private Sub Obj_KeyDown(sender As Object, e As KeyEventArgs)
        Try
            If e.KeyCode = Keys.Enter Then
                e.SuppressKeyPress = True
                e.Handled = True
                ' SendKeys posts a Tab, so focus moves in tab order. The date pickers have TabStop
                ' off except under the Period choice.
                SendKeys.Send("{tab}")
            ElseIf e.KeyCode = Keys.Escape Then
                Obj_Button_Selected(Btn_Exit, New DataView)
            End If
        Catch ex As Exception
            ShowErrorMsg(ex.Message, Name & " - Obj_KeyDown")
        End Try
    End Sub

    ''' <summary>
    ''' Shared SelectionChangeCommitted handler. WinForms raises that event only for user picks, so
    ''' SetType, SetPeriod and SetSession call it directly after setting SelectedIndex in code.
    ''' Combos are matched by Name. A type change rebuilds the period list, a period change sets the
    ''' visible selector and the date range, and a pick in the session list changes nothing here.
    ''' </summary>
    Private Sub Obj_SelectionChangeCommitted(sender As Object, e As EventArgs)
        Dim Cmb As ComboBox = DirectCast(sender, ComboBox)
        If Cmb.Name = Cmb_Type.Name Then
            SetPeriod()
        ElseIf Cmb.Name = Cmb_Period.Name Then
            ' By Session shows the session list in place of the date pickers, which share its
            ' screen position.
            If Cmb.SelectedValue = Report_Period.Session Then
                Cmb_Session.Visible = True
                Dtp_From_Date.Visible = False
                Dtp_To_Date.Visible = False
            Else
                Cmb_Session.Visible = False
                Dtp_From_Date.Visible = True
                Dtp_To_Date.Visible = True
            End If
            ' Every period first resets both pickers to today and locks them. Only Period unlocks
            ' them for manual entry.
            Dtp_From_Date.Value = Date.Today
            Dtp_To_Date.Value = Date.Today
            Dtp_From_Date.TabStop = False
            Dtp_To_Date.TabStop = False
            Dtp_From_Date.Enabled = False
            Dtp_To_Date.Enabled = False

            If Cmb.SelectedValue = Report_Period.Today_Date Then
                Dtp_From_Date.Value = Date.Today
                Dtp_To_Date.Value = Date.Today
            ElseIf Cmb.SelectedValue = Report_Period.Yesterday_Date Then
                Dtp_From_Date.Value = Date.Today.AddDays(-1)
                Dtp_To_Date.Value = Date.Today.AddDays(-1)
            ElseIf Cmb.SelectedValue = Report_Period.This_Year Then
                ' Steps back DayOfYear minus one days to reach the first day of the year. For
                ' example, on day 45 it steps back 44 days.
                Dtp_From_Date.Value = Date.Today.AddDays((Date.Today.DayOfYear - 1) * -1)
                Dtp_To_Date.Value = Date.Today
            ElseIf Cmb.SelectedValue = Report_Period.This_Month Then
                ' Dtp_From_Date was just reset to today, so this subtracts Day minus one days to
                ' reach the first of the month. On the 17th it steps back 16 days.
                Dtp_From_Date.Value = Dtp_From_Date.Value.AddDays((Date.Today.Day - 1) * -1)
                Dtp_To_Date.Value = Date.Today
            ElseIf Cmb.SelectedValue = Report_Period.Past_Month Then
                ' Moving the start of this month back one month gives the first of the previous
                ' month. The end keeps today's day number in the previous month, so on the 17th
                ' the range is the 1st to the 17th of last month. AddMonths clamps the day when
                ' the earlier month is shorter.
                Dtp_From_Date.Value = Dtp_From_Date.Value.AddDays((Date.Today.Day - 1) * -1).AddMonths(-1)
                Dtp_To_Date.Value = Date.Today.AddMonths(-1)
            ElseIf Cmb.SelectedValue = Report_Period.Period Then
                Dtp_From_Date.TabStop = True
                Dtp_To_Date.TabStop = True
                Dtp_From_Date.Enabled = True
                Dtp_To_Date.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handles Button_Selected from all five buttons, matched by Name through late binding. Refresh
    ''' and Print only run PrintBill and keep the form open. Start, End and Exit fall through to
    ''' Close and Dispose, and Exit does nothing else. Any exception is shown as a critical message
    ''' instead of propagating.
    ''' </summary>
    Private Sub Obj_Button_Selected(sender As Object, Dv As DataView)
        Dim Dv1 As New DataView

        Try
            If sender.name = Btn_Refresh.Name Then
                PrintBill(False, True, True)
                Exit Sub
            End If
            If sender.name = Btn_Print.Name Then
                PrintBill(False, False, True)
                Exit Sub
            End If

            ' Fetched for Start, End and Exit, though only End reads its first row. Verify_Session
            ' disables End when this view is empty.
            Dv1 = Check_Session_Exist()
            If sender.name = Btn_Start.Name Then
                ' The returned text is split on '='. A first part equal to Error, in any letter
                ' case, means the second part is the message to show; anything else counts as
                ' success.
                Dim mval As String = Create_Session(Now.Date, Till_Name, Login_Id, False, False)
                Dim m As Object
                m = Split(mval, "=")
                If m(0).ToString.ToUpper = "Error".ToUpper Then
                    Bp_Confirm(m(1).ToString, "Session", MessageBoxIcon.Information)
                Else
                    Bp_Confirm("<FONT=ARIAL NARROW><SIZE=14><B>Session started successfully</B></SIZE></FONT>", "Session", MessageBoxIcon.Information)
                End If

            ElseIf sender.name = Btn_End.Name Then
                ' Stamps the server's current time as the closing time of the open session.
                ' Appending an empty string turns a null code into text, so Val yields 0 instead
                ' of failing.
                Sql = "Update Tran_Session_Head set Sess_Closing_Time = getdate() where Sess_Code = " & Val(Dv1(0).Item("Sess_Code") & "")
                Con.Execute(Sql)
                'Reset Ticket Number
                Set_RefNum("TicketRef Number", 0)
                Set_RefNum("TicketOrder Number", 0)
                Bp_Confirm("<FONT=ARIAL NARROW><SIZE=14><B>Session end successfully</B></SIZE></FONT>", "Session", MessageBoxIcon.Information)
            End If
            ' Reached after Start, End or Exit. Because the form is disposed here, this instance
            ' cannot be shown again.
            Close()
            Dispose()
        Catch ex As Exception
            ShowErrorMsg("", "Obj_Button_Selected", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub

#End Region

#Region "Functions"
    ''' <summary>
    ''' Shows either the default prompt or the open session's details. It enables End when a session
    ''' exists and Start when none does, and it enables neither while tickets are still open.
    ''' </summary>
    Private Sub Verify_Session()
        Dim Dv As New DataView
        Dim Up_time As String
        Dim Tot_Tick As Integer
        Try
            ' Tag holds the label's initial prompt, which is restored before any session text
            ' replaces it.
            Lbl_Session.Text = Lbl_Session.Tag
            Dv = Check_Session_Exist()
            If Dv.Count = 0 Then
                Btn_End.Enabled = False
            Else
                Btn_Start.Enabled = False
                'Calculate Uptime
                Dim CurDate As Date = GetSqlDateTime()
                ' Round-tripping through the default string form drops fractions of a second from
                ' the server time.
                CurDate = Date.Parse(CurDate.ToString)
                Dim tspn = CurDate.Subtract(Date.Parse(Dv(0).Item("Sess_Start_Time") & ""))
                ' Later checks overwrite earlier ones, so the largest non-zero unit decides the
                ' format. For example, 45 minutes gives 45min, 2 hours 5 minutes gives 02hr 05min,
                ' and 1 day 3 hours gives 01day 03hr 00min. The '#00' format pads each number to
                ' two digits.
                Up_time = "00min"
                If Val(tspn.Minutes) > 0 Then
                    Up_time = Format(tspn.Minutes, "#00") & "min"
                End If
                If Val(tspn.Hours) > 0 Then
                    Up_time = Format(tspn.Hours, "#00") & "hr " & Format(tspn.Minutes, "#00") & "min"
                End If
                If Val(tspn.Days) > 0 Then
                    Up_time = Format(tspn.Days, "#00") & "day " & Format(tspn.Hours, "#00") & "hr " & Format(tspn.Minutes, "#00") & "min"
                End If

                Lbl_Session.Text = "Session Date : " & Format(Dv(0).Item("Sess_Start_Time"), "dd/MM/yyyy")
                Lbl_Session.Text += vbLf & "Session Time : " & Format(Dv(0).Item("Sess_Start_Time"), "hh:mm:ss tt")
                Lbl_Session.Text += vbLf & "Tot Work Time : " & Up_time
            End If
            ' Blank lines before and after pad the label, which is docked to the top of Pan_Right.
            Lbl_Session.Text = vbLf & Lbl_Session.Text & vbLf & vbLf
            With Lbl_Pend
                If Dv.Count > 0 Then
                    'Check ticket is open
                    Tot_Tick = Check_Pend_Ticket()
                    If Val(Tot_Tick) > 0 Then
                        Btn_Start.Enabled = False
                        Btn_End.Enabled = False
                        .Text = "There are " & Val(Tot_Tick) & " open ticket's" & vbLf & "Cant end session while tickets open"
                    End If
                End If
            End With
        Catch ex As Exception
            ShowErrorMsg("", "Check_Session_Exist", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the two report types from a constant query, binds them with Code as the value, and
    ''' fires the handler so the period list is built to match.
    ''' </summary>
    Private Sub SetType()
        Dim Dv As New DataView
        Try
            Sql = "Select 0 as Code, 'Session Report' as Name"
            Sql = Sql & " union all "
            Sql = Sql & "Select 1 as Code, 'Item wise Report' as Name"

            ' SetType, SetPeriod and SetSession all reuse this table name. Each clears it before
            ' filling and builds its DataView from the table right after the fill.
            Con.Remove_DataTable("Session_Report_Type")
            Con.Fill_DataSet(Sql, "Session_Report_Type")
            ' Sorted by Code, so index 0 is Session Report, code 0.
            Dv = New DataView(Con.Con_DataSet.Tables("Session_Report_Type"), "", "Code", DataViewRowState.CurrentRows)

            With Cmb_Type
                .DisplayMember = "Name"
                .ValueMember = "Code"
                .DataSource = Dv
                .SelectedIndex = 0
            End With
            Obj_SelectionChangeCommitted(Cmb_Type, New EventArgs)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "SetType", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' A session report (type 0) offers only By Session. The item-wise report (type 1) adds the six
    ''' date periods, each Code taken from Report_Period.
    ''' </summary>
    Private Sub SetPeriod()
        Dim Dv As New DataView
        Try
            Sql = "Select " & Report_Period.Session & " as Code, 'By Session' as Name"
            If Cmb_Type.SelectedValue = 1 Then
                'Item Report
                Sql = Sql & " union all "
                Sql = Sql & "Select " & Report_Period.Today_Date & " as Code, 'Today' as Name"

                Sql = Sql & " union all "
                Sql = Sql & "Select " & Report_Period.Yesterday_Date & " as Code, 'Yesterday' as Name"

                Sql = Sql & " union all "
                Sql = Sql & "Select " & Report_Period.This_Month & " as Code, 'This Month' as Name"

                Sql = Sql & " union all "
                Sql = Sql & "Select " & Report_Period.Past_Month & " as Code, 'Past Month' as Name"

                Sql = Sql & " union all "
                Sql = Sql & "Select " & Report_Period.This_Year & " as Code, 'This Year' as Name"

                Sql = Sql & " union all "
                Sql = Sql & "Select " & Report_Period.Period & " as Code, 'Period' as Name"
            End If
            Con.Remove_DataTable("Session_Report_Type")
            Con.Fill_DataSet(Sql, "Session_Report_Type")
            Dv = New DataView(Con.Con_DataSet.Tables("Session_Report_Type"), "", "Code", DataViewRowState.CurrentRows)

            With Cmb_Period
                .DisplayMember = "Name"
                .ValueMember = "Code"
                .DataSource = Dv
                ' Always lands on By Session. The direct handler call then shows the session list
                ' and locks the pickers.
                .SelectedIndex = 0
            End With
            Obj_SelectionChangeCommitted(Cmb_Period, New EventArgs)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "SetPeriod", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Lists every session, newest first, as its start date and hours:minutes, a dash, then the
    ''' closing date and time. A closing time in year 1900 is treated as not yet closed and left
    ''' blank. Style 107 gives month name, day and year, and style 108 cut to five characters gives
    ''' hours and minutes.
    ''' </summary>
    Private Sub SetSession()
        Dim Dv As New DataView
        Try
            Sql = "Select Sess_Code as Code"
            Sql = Sql & ", CONVERT(VARCHAR(20), Sess_Start_Time ,107) + ' ' + CONVERT(VARCHAR(5), Sess_Start_Time ,108) "
            Sql = Sql & " + ' - '"
            Sql = Sql & " + case when year(Sess_Closing_Time)= 1900 then '' else CONVERT(VARCHAR(20), Sess_Closing_Time ,107) + ' ' + CONVERT(VARCHAR(5), Sess_Closing_Time,108) end as Name"
            Sql = Sql & " from tran_session_head"
            Sql = Sql & " Order by Sess_Code desc"
            Con.Remove_DataTable("Session_Report_Type")
            Con.Fill_DataSet(Sql, "Session_Report_Type")
            ' No sort is set, so the view keeps the query's descending Sess_Code order and index 0
            ' is the newest session.
            Dv = New DataView(Con.Con_DataSet.Tables("Session_Report_Type"), "", "", DataViewRowState.CurrentRows)

            With Cmb_Session
                .DisplayMember = "Name"
                .ValueMember = "Code"
                .DataSource = Dv
                ' Guarded because setting SelectedIndex to 0 on an empty list throws.
                If Dv.Count > 0 Then .SelectedIndex = 0
            End With
            ' Passes Cmb_Type, not Cmb_Session, so this rebuilds the period list and resets it to
            ' By Session.
            Obj_SelectionChangeCommitted(Cmb_Type, New EventArgs)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "SetSession", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the chosen type, the session or date range, and the company details into
    ''' Bill_PrintCls, then runs its settlement or item report. Refresh calls it with preview and
    ''' DOS mode on; Print calls it with DOS mode on and preview off. In the DOS preview case,
    ''' SesSettlement.txt under MyappPath is loaded into the preview box.
    ''' </summary>
    Private Sub PrintBill(ByVal DuplicatePrint As Boolean, ByVal Preview As Boolean, ByVal DosModePrint As Boolean)
        Dim Dv As New DataView
        Dim iSessCode As Long
        Try
            Dv = Check_Session_Exist()
            ' Pending dues are printed only when a session is open and the report covers it.
            Bill_PrintCls.Print_Pending_Due = False
            If Dv.Count > 0 Then
                ' VB's And binds tighter than Or, and neither short-circuits. The flag is set when
                ' By Session is chosen with the first (newest) session selected. It is also set
                ' when a date period is chosen and the open session's start date falls between the
                ' two pickers.
                If Cmb_Period.SelectedValue = 0 And Cmb_Session.SelectedIndex = 0 _
                Or (Cmb_Period.SelectedValue > 0 _
                    And (CDate(Dv(0).Item("Sess_Start_time")).Date >= Dtp_From_Date.Value And CDate(Dv(0).Item("Sess_Start_time")).Date <= Dtp_To_Date.Value)) Then Bill_PrintCls.Print_Pending_Due = True
            End If

            If Cmb_Period.SelectedValue = 0 Then
                'Report based on Session
                iSessCode = CLng(Cmb_Session.SelectedValue)
                Bill_PrintCls.Print_RefNo = iSessCode
                Bill_PrintCls.Print_Period_Title = Cmb_Session.Text
            Else
                'Report based on a period
                Bill_PrintCls.Print_RefNo = 0
                Bill_PrintCls.Print_FromDate = Dtp_From_Date.Value
                Bill_PrintCls.Print_ToDate = Dtp_To_Date.Value
                Bill_PrintCls.Print_Period_Title = Format(Dtp_From_Date.Value, "dd/MM/yyyy") & " to " & Format(Dtp_To_Date.Value, "dd/MM/yyyy")
            End If
            Bill_PrintCls.Print_CompName = InstComp_Name
            Bill_PrintCls.Print_CompAddr1 = InstComp_Address_Print
            Bill_PrintCls.Print_CompAddr = InstComp_Address
            Bill_PrintCls.Print_CompPlace = InstComp_Place
            Bill_PrintCls.Print_CompCity = InstComp_City
            Bill_PrintCls.Print_CompPin = InstComp_Pin
            Bill_PrintCls.Print_CompPhone = InstComp_Phone
            Bill_PrintCls.Print_CompTin = InstComp_Tin
            Bill_PrintCls.Print_CompTitle = Session_Print_Ini.CompTitle
            'Use DOSMode
            If Preview And DosModePrint Then
                ' A DOS-mode preview always uses print job 1. Otherwise the profile set in
                ' Session_Print_Ini is used.
                Bill_PrintCls.Print_Job_Id = 1
            Else
                Bill_PrintCls.Print_Job_Id = Session_Print_Ini.Profile_Id
            End If
            Bill_PrintCls.Print_Duplicate = DuplicatePrint
            Bill_PrintCls.Print_Preview = Preview
            Bill_PrintCls.DosMode_Print = DosModePrint
            ' Type 0 is Session Report; any other value runs the item-wise report.
            If Cmb_Type.SelectedValue = 0 Then
                Bill_PrintCls.Print_Session_Restaurant_Settlement()
            Else
                Bill_PrintCls.Print_Session_Item_Report()
            End If

            If DosModePrint And Preview Then
                With Rtb_Preview
                    Dim vPrintFilePath As String = "SesSettlement.txt"
                    ' If the file is absent, the preview keeps its previous text. Otherwise the
                    ' box is filled and scrolled back to the top.
                    If System.IO.File.Exists(MyappPath & "\" & vPrintFilePath) Then
                        Dim myFile As String = MyappPath & "\" & vPrintFilePath
                        Dim sr As New System.IO.StreamReader(myFile)
                        .Text = sr.ReadToEnd
                        sr.Close()
                        .SelectionStart = 0
                        .SelectionLength = 0
                        .ScrollToCaret()
                    End If
                End With
            End If

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "PrintBill", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub

#End Region

#Region "Get Methods"
    ''' <summary>
    ''' Takes 70% of the client width at load time; for example, 1000 pixels gives 700. Docked left,
    ''' it keeps that width when the form is resized.
    ''' </summary>
    Private ReadOnly Property _Pan_Left() As Object
        Get
            Pan_Left = New Bp_Panel.Bp_Panel
            With Pan_Left
                .Name = "Pan_Left"
                .BorderStyle = BorderStyle.FixedSingle
                .Width = ClientSize.Width * 0.7
                .Dock = DockStyle.Left
            End With
            Return Pan_Left
        End Get
    End Property

    Private ReadOnly Property _Pan_Top() As Object
        Get
            Pan_Top = New Bp_Panel.Bp_Panel
            With Pan_Top
                .Name = "Pan_Top"
                .BorderStyle = BorderStyle.FixedSingle
                .Height = 75
                .Dock = DockStyle.Top
            End With
            Return Pan_Top
        End Get
    End Property

    ''' <summary>
    ''' The first combo sits at 10,10 and is 150 pixels wide; the other top-bar controls are placed
    ''' relative to it.
    ''' </summary>
    Private ReadOnly Property _Cmb_Type() As Object
        Get
            Cmb_Type = New ComboBox
            With Cmb_Type
                .Name = "Cmb_Type"
                .Font = New Font("Verdana", 12, FontStyle.Regular)
                .Height = 40
                .Top = 10
                .Left = 10
                .Width = 150
                .DropDownStyle = ComboBoxStyle.DropDownList
                AddHandler .SelectionChangeCommitted, AddressOf Obj_SelectionChangeCommitted
                AddHandler .KeyDown, AddressOf Obj_KeyDown
            End With
            Return Cmb_Type
        End Get
    End Property

    ''' <summary>
    ''' Placed 6 pixels right of Cmb_Type: 10 + 150 + 6 gives a left of 166.
    ''' </summary>
    Private ReadOnly Property _Cmb_Period() As Object
        Get
            Cmb_Period = New ComboBox
            With Cmb_Period
                .Name = "Cmb_Period"
                .Font = Cmb_Type.Font
                .Height = Cmb_Type.Height
                .Top = Cmb_Type.Top
                .Left = Cmb_Type.Left + Cmb_Type.Width + 6
                .Width = 120
                .DropDownStyle = ComboBoxStyle.DropDownList
                AddHandler .SelectionChangeCommitted, AddressOf Obj_SelectionChangeCommitted
                AddHandler .KeyDown, AddressOf Obj_KeyDown
            End With
            Return Cmb_Period
        End Get
    End Property

    ''' <summary>
    ''' Left is 166 + 120 + 6 = 292. The date pickers occupy this same spot, and the period handler
    ''' shows one or the other.
    ''' </summary>
    Private ReadOnly Property _Cmb_Session() As Object
        Get
            Cmb_Session = New ComboBox
            With Cmb_Session
                .Name = "Cmb_Session"
                .Font = Cmb_Type.Font
                .Height = Cmb_Type.Height
                .Top = Cmb_Type.Top
                .Left = Cmb_Period.Left + Cmb_Period.Width + 6
                .Width = 350
                .DropDownStyle = ComboBoxStyle.DropDownList
                AddHandler .SelectionChangeCommitted, AddressOf Obj_SelectionChangeCommitted
                AddHandler .KeyDown, AddressOf Obj_KeyDown
            End With
            Return Cmb_Session
        End Get
    End Property

    ''' <summary>
    ''' Starts hidden and copies Cmb_Session's position, so it must be built after Cmb_Session.
    ''' </summary>
    Private ReadOnly Property _Dtp_From_Date() As Object
        Get
            Dtp_From_Date = New DateTimePicker
            With Dtp_From_Date
                .Name = "Dtp_From_Date"
                .Font = Cmb_Session.Font
                .Height = Cmb_Session.Height
                .Top = Cmb_Session.Top
                .Left = Cmb_Session.Left
                .Width = 125
                .Value = Date.Today
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = "dd/MM/yyyy"
                .Visible = False
            End With
            Return Dtp_From_Date
        End Get
    End Property

    ''' <summary>
    ''' Sits directly after the from-date picker with no gap, at a left of 292 + 125 = 417.
    ''' </summary>
    Private ReadOnly Property _Dtp_To_Date() As Object
        Get
            Dtp_To_Date = New DateTimePicker
            With Dtp_To_Date
                .Name = "Dtp_To_Date"
                .Font = Dtp_From_Date.Font
                .Height = Dtp_From_Date.Height
                .Top = Dtp_From_Date.Top
                .Left = Dtp_From_Date.Left + Dtp_From_Date.Width
                .Width = 125
                .Value = Date.Today
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = "dd/MM/yyyy"
                .Visible = False
            End With
            Return Dtp_To_Date
        End Get
    End Property

    ''' <summary>
    ''' Anchored to the bottom-right of Pan_Top with a 3-pixel inset. It reads Pan_Top's client
    ''' size, so Pan_Top must already have its height of 75.
    ''' </summary>
    Private ReadOnly Property _Btn_Print() As Object
        Get
            Btn_Print = New Cls_Button
            With Btn_Print
                .Name = "Btn_Print"
                .AutoSize = False
                .Width = 120
                .Height = Cmb_Session.Height
                .Top = Pan_Top.ClientSize.Height - .Height - 3
                .Left = Pan_Top.ClientSize.Width - .Width - 3
                .Button_Type = Enum_ButtonType.Normal
                .Label_Text = "Print"
                .Font = New Font("Verdana", 10, FontStyle.Regular)
                .Item_Position = Enum_Item_Position.Middle
                .BackColour_1 = Color.FromArgb(0, 150, 150)
                .BackColour_2 = Color.FromArgb(0, 60, 60)
                .ForeColour = Color.White
                .IsGradient = True
                AddHandler .Button_Selected, AddressOf Obj_Button_Selected
            End With
            Return Btn_Print
        End Get
    End Property

    ''' <summary>
    ''' Copies size and style from Btn_Print and sits 6 pixels to its left, so it must be built
    ''' after Btn_Print.
    ''' </summary>
    Private ReadOnly Property _Btn_Refresh() As Object
        Get
            Btn_Refresh = New Cls_Button
            With Btn_Refresh
                .Name = "Btn_Refresh"
                .AutoSize = False
                .Width = Btn_Print.Width
                .Height = Btn_Print.Height
                .Top = Btn_Print.Top
                .Left = Btn_Print.Left - .Width - 6
                .Button_Type = Btn_Print.Button_Type
                .Label_Text = "Refresh"
                .Font = Btn_Print.Font
                .Item_Position = Btn_Print.Item_Position
                .BackColour_1 = Color.FromArgb(0, 150, 150)
                .BackColour_2 = Color.FromArgb(0, 60, 60)
                .ForeColour = Color.White
                .IsGradient = True
                AddHandler .Button_Selected, AddressOf Obj_Button_Selected
            End With
            Return Btn_Refresh
        End Get
    End Property

    ''' <summary>
    ''' A fixed-width Courier font keeps the columns of the text preview file aligned.
    ''' </summary>
    Private ReadOnly Property _Rtb_Preview() As Object
        Get
            Rtb_Preview = New RichTextBox
            With Rtb_Preview
                .Name = "Rtb_Preview"
                .Dock = DockStyle.Fill
                .Font = New Font("Courier new", 9, Drawing.FontStyle.Regular)
                .ReadOnly = True
                .BackColor = MyTheme.UserColourTextBackColor
            End With
            Return Rtb_Preview
        End Get
    End Property

    ''' <summary>
    ''' Takes whatever width Pan_Left leaves; for example, 1000 minus 700 gives 300. Pan_Left must
    ''' therefore be built first.
    ''' </summary>
    Private ReadOnly Property _Pan_Right() As Object
        Get
            Pan_Right = New Bp_Panel.Bp_Panel
            With Pan_Right
                .Name = "Pan_Right"
                .BorderStyle = BorderStyle.FixedSingle
                .Width = ClientSize.Width - Pan_Left.Width
                .Dock = DockStyle.Right
                .BringToFront()
            End With
            Return Pan_Right
        End Get
    End Property

    ''' <summary>
    ''' Tag keeps the default prompt so Verify_Session can restore it.
    ''' </summary>
    Private ReadOnly Property _Lbl_Session() As Object
        Get
            Lbl_Session = New Label
            With Lbl_Session
                .Name = "Lbl_Session"
                .Height = 30
                .AutoSize = True
                .Dock = DockStyle.Top
                .Font = New Font("Arial Narrow", 16, FontStyle.Regular)
                .Text = "Start Session to enable POS"
                .Tag = .Text
                .TextAlign = ContentAlignment.MiddleLeft
                .BackColor = Color.Transparent
                .ForeColor = Color.Black
            End With
            Return Lbl_Session
        End Get
    End Property

    Private ReadOnly Property _Btn_Start() As Object
        Get
            Btn_Start = New Cls_Button
            With Btn_Start
                .Name = "Btn_Start"
                .AutoSize = False
                .Height = 90
                .Dock = DockStyle.Top
                .Button_Type = Enum_ButtonType.Normal
                .Label_Text = "Start Session"
                .Font = New Font("Verdana", 12, FontStyle.Regular)
                .Item_Position = Enum_Item_Position.Middle
                .BackColour_1 = Color.FromArgb(0, 150, 0)
                .BackColour_2 = Color.FromArgb(0, 60, 0)
                .ForeColour = Color.White
                .IsGradient = True
                AddHandler .Button_Selected, AddressOf Obj_Button_Selected
            End With
            Return Btn_Start
        End Get
    End Property

    ''' <summary>
    ''' Copies size, dock and font from Btn_Start, so it must be built after Btn_Start. Its colours
    ''' come from the menu theme.
    ''' </summary>
    Private ReadOnly Property _Btn_End() As Object
        Get
            Btn_End = New Cls_Button
            With Btn_End
                .Name = "Btn_End"
                .AutoSize = Btn_Start.AutoSize
                .Height = Btn_Start.Height
                .Dock = Btn_Start.Dock
                .Button_Type = Btn_Start.Button_Type
                .Label_Text = "End Session"
                .Font = Btn_Start.Font
                .Item_Position = Btn_Start.Item_Position
                .BackColour_1 = MyTheme.UserColourMenuBackColor1
                .BackColour_2 = MyTheme.UserColourMenuBackColor2
                .ForeColour = MyTheme.UserColourMenuForeColor
                .IsGradient = True
                AddHandler .Button_Selected, AddressOf Obj_Button_Selected
            End With
            Return Btn_End
        End Get
    End Property

    ''' <summary>
    ''' Docked to the bottom of Pan_Right, while the other buttons dock to the top.
    ''' </summary>
    Private ReadOnly Property _Btn_Exit() As Object
        Get
            Btn_Exit = New Cls_Button
            With Btn_Exit
                .Name = "Btn_Exit"
                .AutoSize = Btn_Start.AutoSize
                .Height = Btn_Start.Height
                .Dock = DockStyle.Bottom
                .Button_Type = Btn_Start.Button_Type
                .Label_Text = "Exit"
                .Font = Btn_Start.Font
                .Item_Position = Btn_Start.Item_Position
                .BackColour_1 = Color.Red
                .BackColour_2 = Color.DarkRed
                .ForeColour = Color.White
                .IsGradient = True
                AddHandler .Button_Selected, AddressOf Obj_Button_Selected
            End With
            Return Btn_Exit
        End Get
    End Property

    ''' <summary>
    ''' Stays empty until Verify_Session finds open tickets; it then shows their count in
    ''' orange-red.
    ''' </summary>
    Private ReadOnly Property _Lbl_Pend() As Object
        Get
            Lbl_Pend = New Label
            With Lbl_Pend
                .Name = "Lbl_Pend"
                .Height = 60
                .AutoSize = True
                .Dock = DockStyle.Top
                .Font = New Font("Arial Narrow", 16, FontStyle.Bold)
                .Text = ""
                .TextAlign = ContentAlignment.MiddleLeft
                .BackColor = Color.Transparent
                .ForeColor = Color.OrangeRed
            End With
            Return Lbl_Pend
        End Get
    End Property

#End Region

End Class
