' A maintenance screen for the sales database: a drop-down lists the tools, the selected tool
' decides which extra inputs are shown and what the button says, and the button click sends
' control to one routine per tool. On load the shared connection Con is opened and the controls
' are built in code before the tool list is filled, because filling the list runs the selection
' handler, which sets the button caption. Every tool works through Con, which also owns the shared
' DataSet: a named table is removed and then refilled before each read. Several tools group their
' statements in a transaction on Con and roll back when any statement fails, and three of them
' first ask for a runtime password.
Imports ZendeNo.ClsMain
Imports ZendeNo.ClsMain.Temp
Imports System.Reflection
''' <summary>
''' Every control is a field created with the form and placed at run time by Designform, so the
''' controls exist before Load runs.
''' </summary>
Public Class FrmTools
    ''' <summary>
    ''' These values are the ItemData ids that Fill_Combo binds as the ValueMember of Cmb_Tools.
    ''' Button_Click and ComboBox_SelectedValueChanged compare SelectedValue against them, so a new
    ''' tool needs an entry in Fill_Combo and a branch in both handlers. The value 19 is not
    ''' assigned.
    ''' </summary>
    Enum Tools_Id
        Exit_Screen = 1
        Purge_Sales_data = 2
        Bill_Daily_Sequence = 3
        Screen_Layout = 4
        Settlement_Export = 5
        Sales_Seq_Fix = 6
        Item_Master_Seq_Fix = 7
        Purge_Sales_book2_data = 8
        Repair_Database = 9
        Shrink_Database = 10
        Delete_Hold_Bill = 11
        Session_Status = 12
        Accounts_Posting = 13
        Tender_Card_Details = 14
        Tender_Hide_Coupon = 15
        Tender_Hide_Credit = 16
        Tender_Hide_Cheque = 17
        Confirm_bill_print = 18
        Export_Item = 20
        Import_Item = 21
        Fix_Purchase_Batch_dtl = 22
        Fix_Audit_Mismatch = 23
    End Enum
    Dim Cmb_Tools As New ComboBox
    ''' <summary>
    ''' The From and To pickers set the inclusive day range for the two purge tools and the
    ''' settlement export. Both start at today's date.
    ''' </summary>
    Dim DtpFromDt As New DateTimePicker
    Dim DtpToDt As New DateTimePicker
    ''' <summary>
    ''' Holds the screen list for the layout reset. It sits at the same position as the pickers and
    ''' Cmb_Dist, so the selection handler shows at most one of these groups at a time.
    ''' </summary>
    Dim Cmb_Box As New ComboBox
    Dim Btn_Ok As New Button
    Dim Lbl_Status As New Label
    ''' <summary>
    ''' Holds the install path. It is filled on the first Account_Posting call and kept for later
    ''' calls.
    ''' </summary>
    Dim MyAppPath As String = ""
    Dim Cmb_Dist As New ComboBox
    ''' <summary>
    ''' The grid is never given a parent in this class. It only stages item rows between
    ''' Get_Item_Master and Export_Data_To_Excel.
    ''' </summary>
    Dim dgv As New DataGridView
    ''' <summary>
    ''' Account_Posting reads this license object to decide whether postings are integrated with
    ''' accounts.
    ''' </summary>
    Public MyLic As New ZendeNo.Cls_License
    ''' <summary>
    ''' The progress bar stays hidden until the Excel export or import sets its Maximum to their row
    ''' count and shows it.
    ''' </summary>
    Dim Prog As New ProgressBar
    ''' <summary>
    ''' Closes the form only on a Yes answer. A No answer returns and the form stays open.
    ''' </summary>
    Private Sub ExitScreen()
        Dim Ans = MsgBox("Do you want to exit ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question)
        If Ans = MsgBoxResult.Yes Then
            Me.Close()
            MyBase.Dispose()
        Else
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' The connection must be open and handed to Initiate_Dll_Connetion before the controls are
    ''' built and filled. The shared Con_DataSet reference is copied from Con last.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'connect database
        Prop_My_ServerConnection = My.Settings.ServerConnection
        Con.ServerConnection = Prop_My_ServerConnection
        Con.Open()
        Con.Initiate_Dll_Connetion(Con)
        Designform()
        Fill_Combo()
        'open dataset
        Con_DataSet = Con.Con_DataSet
    End Sub
    ''' <summary>
    ''' Places every control relative to Cmb_Tools. The From picker, Cmb_Box and Cmb_Dist all share
    ''' the same Left, so they overlap, and the selection handler makes only the needed one visible.
    ''' Any exception while building is reported through ShowErrorMsg and leaves the remaining
    ''' controls unset.
    ''' </summary>
    Sub Designform()
        Try
            ' Tools Combobox
            With Cmb_Tools
                .Parent = Me
                .Name = "Cmb_Tools"
                .Left = 10 : .Top = 10
                .Width = 200
                .FlatStyle = FlatStyle.Flat
                .DropDownStyle = ComboBoxStyle.DropDownList
            End With

            'From Date 
            With DtpFromDt
                .Parent = Me
                .Name = "DtpFromDt"
                ' Left works out to 10 + 200 + 10 = 220, just right of the tools combo.
                .Left = Cmb_Tools.Left + Cmb_Tools.Width + 10
                .Top = Cmb_Tools.Top
                .Width = 110
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = "dd/MM/yyyy"
                .Value = Now.Date
                ' Enter moves focus to the next control through TextBox_KeyDown, the handler
                ' shared by every input on the form.
                AddHandler .KeyDown, AddressOf Me.TextBox_KeyDown
            End With

            'To Date
            With DtpToDt
                .Parent = Me
                .Name = "DtpToDt"
                ' The To picker follows the From picker: 220 + 110 + 10 = 340.
                .Left = DtpFromDt.Left + DtpFromDt.Width + 10
                .Top = Cmb_Tools.Top
                .Width = DtpFromDt.Width
                .Format = DateTimePickerFormat.Custom
                .CustomFormat = "dd/MM/yyyy"
                .Value = Now.Date
                AddHandler .KeyDown, AddressOf Me.TextBox_KeyDown
            End With

            'Cmb_Box Combobox
            With Cmb_Box
                .Parent = Me
                .Name = "Cmb_Box"
                .Left = Cmb_Tools.Left + Cmb_Tools.Width + 10
                .Top = Cmb_Tools.Top
                .Width = 110
                .DropDownStyle = ComboBoxStyle.DropDownList
                AddHandler .KeyDown, AddressOf Me.TextBox_KeyDown
            End With

            ' ComboBox Distributor
            With Cmb_Dist
                .Parent = Me
                .Name = "Cmb_Dist"
                .Left = Cmb_Tools.Left + Cmb_Tools.Width + 10
                .Top = Cmb_Tools.Top
                .Width = 180
                ' The distributor list starts hidden and is shown only for the Export Master tool.
                .Visible = False
                .DropDownStyle = ComboBoxStyle.DropDownList
                AddHandler .KeyDown, AddressOf Me.TextBox_KeyDown
            End With

            'ok button
            With Btn_Ok
                .Parent = Me
                .Name = "Btn_Ok"
                .Width = 200
                .Top = Cmb_Tools.Top
                ' The button is right-aligned from the client width at design time. With a width
                ' of 800 it sits at 800 - 200 - 10 = 590.
                .Left = Me.ClientRectangle.Width - .Width - 10
                .BackColor = Color.White
                AddHandler .Click, AddressOf Me.Button_Click
            End With
            'ProgresBar
            With Prog
                .Parent = Me
                ' The progress bar sits 30 pixels below the tools combo, across most of the form.
                .Top = Cmb_Tools.Top + Cmb_Tools.Height + 30
                .Left = Cmb_Tools.Left
                .Width = 650
                .Height = 20
                .Visible = False
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Designform", ex)
        End Try
    End Sub
    ''' <summary>
    ''' The order of the list is the display order and differs from the enum order: the Book 2 purge
    ''' comes third, and Cheque comes before Credit. The handler is called once by hand after
    ''' SelectedIndex = 0 and only then attached, so binding the DataSource does not fire it before
    ''' the list is complete.
    ''' </summary>
    Sub Fill_Combo()
        Dim Combo_Data As New List(Of ItemData)
        With Cmb_Tools
            With Combo_Data
                .Add(New ItemData("Exit from Tools", Tools_Id.Exit_Screen))
                .Add(New ItemData("Purge_Sales_All_Data", Tools_Id.Purge_Sales_data))
                .Add(New ItemData("Purge_Sales_Book_2_Data", Tools_Id.Purge_Sales_book2_data))
                .Add(New ItemData("Bill_Daily_Sequence", Tools_Id.Bill_Daily_Sequence))
                .Add(New ItemData("Screen Layout_Reset", Tools_Id.Screen_Layout))
                .Add(New ItemData("Export Settlement Sheet", Tools_Id.Settlement_Export))
                .Add(New ItemData("Fix Sales Seq Mismatch", Tools_Id.Sales_Seq_Fix))
                .Add(New ItemData("Fix Item Code Mismatch", Tools_Id.Item_Master_Seq_Fix))
                .Add(New ItemData("Repair Database", Tools_Id.Repair_Database))
                .Add(New ItemData("Shrink Database", Tools_Id.Shrink_Database))
                .Add(New ItemData("Delete Hold Bill", Tools_Id.Delete_Hold_Bill))
                .Add(New ItemData("Close Previous Session", Tools_Id.Session_Status))
                .Add(New ItemData("Accounts Posting", Tools_Id.Accounts_Posting))
                .Add(New ItemData("Tender Remove Card Details", Tools_Id.Tender_Card_Details))
                .Add(New ItemData("Tender Hide Coupon", Tools_Id.Tender_Hide_Coupon))
                .Add(New ItemData("Tender Hide Cheque", Tools_Id.Tender_Hide_Cheque))
                .Add(New ItemData("Tender Hide Credit", Tools_Id.Tender_Hide_Credit))
                .Add(New ItemData("Confirm Bill Print", Tools_Id.Confirm_bill_print))
                .Add(New ItemData("Export Master", Tools_Id.Export_Item))
                .Add(New ItemData("Import Master", Tools_Id.Import_Item))
                .Add(New ItemData("Fix_Purchase_Batch_dtl", Tools_Id.Fix_Purchase_Batch_dtl))
                .Add(New ItemData("Fix_Audit_Mismatch", Tools_Id.Fix_Audit_Mismatch))
            End With
            ' ItemData must expose ItemData_Name and ItemData_Id properties for these member names
            ' to bind.
            .DataSource = Combo_Data
            .DisplayMember = "ItemData_Name"
            .ValueMember = "ItemData_Id"
            .SelectedIndex = 0
            ComboBox_SelectedValueChanged(Cmb_Tools, New System.EventArgs)
            AddHandler .KeyDown, AddressOf Me.TextBox_KeyDown
            ' The handler is attached only after the first selection has been applied by hand, so
            ' the initial setup runs exactly once.
            AddHandler .SelectedValueChanged, AddressOf Me.ComboBox_SelectedValueChanged
        End With
    End Sub

    ''' <summary>
    ''' Sends control to the routine for the selected tool id. The date-range tools first check that
    ''' From is not later than To, and the purge tools also ask for confirmation. A failed check or
    ''' a No answer jumps to ExitProc and skips returning focus to the combo; every completed branch
    ''' ends by focusing Cmb_Tools again.
    ''' </summary>
    Private Sub Button_Click(sender As Object, e As EventArgs)
        Try
            With Cmb_Tools
                ' SelectedValue is an Object that is compared with the enum through late
                ' conversion. Or evaluates both comparisons.
                If .SelectedValue = Tools_Id.Purge_Sales_data Or .SelectedValue = Tools_Id.Purge_Sales_book2_data Then
                    If DtpFromDt.Value > DtpToDt.Value Then
                        MsgBox("From date cannot be greater than to date, Please check the date and proceed",
                               MsgBoxStyle.Critical)
                        DtpFromDt.Focus()
                        ' Focus stays on the From picker so the date can be corrected at once.
                        GoTo ExitProc
                    End If
                    ' Text is the display name of the selected tool, so the warning names the
                    ' exact purge.
                    Dim Ans = MsgBox(.Text & " will remove the sales data and cannot be recovered" & vbNewLine &
                                     "Do you want to continue ?",
                                     MsgBoxStyle.YesNo + MsgBoxStyle.Question)
                    If Ans = MsgBoxResult.No Then
                        GoTo ExitProc
                    End If
                    ' The flag passed in limits the purge to book type 2 rows in the sales tables.
                    If .SelectedValue = Tools_Id.Purge_Sales_data Then
                        Purge_Data(False)
                    ElseIf .SelectedValue = Tools_Id.Purge_Sales_book2_data Then
                        Purge_Data(True)
                    End If
                ElseIf .SelectedValue = Tools_Id.Bill_Daily_Sequence Then
                    Reset_BillSeq_Daily()
                ElseIf .SelectedValue = Tools_Id.Screen_Layout Then
                    Reset_Screen_Layout()
                ElseIf .SelectedValue = Tools_Id.Settlement_Export Then
                    If DtpFromDt.Value > DtpToDt.Value Then
                        MsgBox("From date cannot be greater than to date, Please check the date and proceed",
                               MsgBoxStyle.Critical)
                        DtpFromDt.Focus()
                        GoTo ExitProc
                    End If
                    Export_Settlement_Data()
                ElseIf .SelectedValue = Tools_Id.Sales_Seq_Fix Then
                    Sales_Seq_Fix()
                ElseIf .SelectedValue = Tools_Id.Item_Master_Seq_Fix Then
                    Item_Master_Seq_Fix()
                ElseIf .SelectedValue = Tools_Id.Repair_Database Then
                    Repair_Database()
                ElseIf .SelectedValue = Tools_Id.Shrink_Database Then
                    Shrink_Database()
                ElseIf .SelectedValue = Tools_Id.Delete_Hold_Bill Then
                    Delete_HoldBill()
                ElseIf .SelectedValue = Tools_Id.Session_Status Then
                    Close_Previous_Session()
                ElseIf .SelectedValue = Tools_Id.Accounts_Posting Then
                    Account_Posting()
                ElseIf .SelectedValue = Tools_Id.Tender_Card_Details Then
                    ' The four tender tools share one routine, which picks its UPDATE statement
                    ' from the id passed in.
                    Update_Tender(.SelectedValue)
                ElseIf .SelectedValue = Tools_Id.Tender_Hide_Cheque Then
                    Update_Tender(.SelectedValue)
                ElseIf .SelectedValue = Tools_Id.Tender_Hide_Coupon Then
                    Update_Tender(.SelectedValue)
                ElseIf .SelectedValue = Tools_Id.Tender_Hide_Credit Then
                    Update_Tender(.SelectedValue)
                ElseIf .SelectedValue = Tools_Id.Confirm_bill_print Then
                    Update_Confirm_Print_Sales()
                ElseIf .SelectedValue = Tools_Id.Exit_Screen Then
                    ExitScreen()
                ElseIf .SelectedValue = Tools_Id.Export_Item Then
                    Get_Item_Master()
                ElseIf .SelectedValue = Tools_Id.Import_Item Then
                    Import_Item_Master()
                ElseIf .SelectedValue = Tools_Id.Fix_Purchase_Batch_dtl Then
                    Purchase_Batchdtl_fix()
                ElseIf .SelectedValue = Tools_Id.Fix_Audit_Mismatch Then
                    Audit_Sequence_Fix()
                End If
                .Focus()
            End With
' Both validation exits land here and leave the method without touching focus.
ExitProc:
            Exit Sub

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Button_Click", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Hides every optional input first and then shows only what the selected tool uses, so
    ''' switching tools never leaves an old input on screen. The layout and export-master tools
    ''' reload their lists from the database on each selection. Sender is cast to ComboBox because
    ''' Fill_Combo also calls this handler directly with Cmb_Tools.
    ''' </summary>
    Private Sub ComboBox_SelectedValueChanged(sender As Object, e As EventArgs)
        Try
            DtpFromDt.Visible = False
            DtpToDt.Visible = False
            Cmb_Box.Visible = False
            Cmb_Dist.Visible = False
            Dim Cbx = CType(sender, ComboBox)
            If Cbx.SelectedValue = Tools_Id.Purge_Sales_data Then
                DtpFromDt.Visible = True
                DtpToDt.Visible = True
                ' The & marks the Alt access key, so Alt+P presses the button for this caption.
                Btn_Ok.Text = "&Purge"
            ElseIf Cbx.SelectedValue = Tools_Id.Purge_Sales_book2_data Then
                DtpFromDt.Visible = True
                DtpToDt.Visible = True
                Btn_Ok.Text = "&Purge Book 2"
            ElseIf Cbx.SelectedValue = Tools_Id.Bill_Daily_Sequence Then
                Btn_Ok.Text = "&Apply DailySeq"
            ElseIf Cbx.SelectedValue = Tools_Id.Screen_Layout Then
                ' The screen list is reloaded before it is shown, so it reflects the current
                ' layout table.
                Set_Mast_Screen()
                Cmb_Box.Visible = True
                Btn_Ok.Text = "&Reset Layout"
            ElseIf Cbx.SelectedValue = Tools_Id.Settlement_Export Then
                DtpFromDt.Visible = True
                DtpToDt.Visible = True
                Btn_Ok.Text = "&Export"
            ElseIf Cbx.SelectedValue = Tools_Id.Sales_Seq_Fix Then
                Btn_Ok.Text = "&Fix Seq Mismatch"
            ElseIf Cbx.SelectedValue = Tools_Id.Item_Master_Seq_Fix Then
                Btn_Ok.Text = "&Fix Seq Mismatch"
            ElseIf Cbx.SelectedValue = Tools_Id.Repair_Database Then
                Btn_Ok.Text = "&Repair Database"
            ElseIf Cbx.SelectedValue = Tools_Id.Shrink_Database Then
                Btn_Ok.Text = "&Shrink Database"
            ElseIf Cbx.SelectedValue = Tools_Id.Delete_Hold_Bill Then
                Btn_Ok.Text = "&Delete Hold Bill"
            ElseIf Cbx.SelectedValue = Tools_Id.Session_Status Then
                Btn_Ok.Text = "&Close Sessions"
            ElseIf Cbx.SelectedValue = Tools_Id.Accounts_Posting Then
                Btn_Ok.Text = "&Post Accounts"
            ElseIf Cbx.SelectedValue = Tools_Id.Tender_Card_Details Then
                Btn_Ok.Text = "&Remove Card Details"
            ElseIf Cbx.SelectedValue = Tools_Id.Tender_Hide_Cheque Then
                Btn_Ok.Text = "&Hide Cheque"
            ElseIf Cbx.SelectedValue = Tools_Id.Tender_Hide_Coupon Then
                Btn_Ok.Text = "&Hide Coupon"
            ElseIf Cbx.SelectedValue = Tools_Id.Tender_Hide_Credit Then
                Btn_Ok.Text = "&Hide Credit"
            ElseIf Cbx.SelectedValue = Tools_Id.Confirm_bill_print Then
                Btn_Ok.Text = "&confirm Print"
            ElseIf Cbx.SelectedValue = Tools_Id.Exit_Screen Then
                Btn_Ok.Text = "&Exit"
                If Cmb_Dist.Visible Then Cmb_Dist.Visible = False
            ElseIf Cbx.SelectedValue = Tools_Id.Export_Item Then
                ' The distributor list is refilled from active distributors each time this tool is
                ' chosen.
                Set_Mast_Distributor()
                Cmb_Dist.Visible = True
                Btn_Ok.Text = "Export Master"
            ElseIf Cbx.SelectedValue = Tools_Id.Import_Item Then
                Btn_Ok.Text = "Import Master"
            ElseIf Cbx.SelectedValue = Tools_Id.Fix_Purchase_Batch_dtl Then
                Btn_Ok.Text = "Fix Batch Dtl"
            ElseIf Cbx.SelectedValue = Tools_Id.Fix_Audit_Mismatch Then
                Btn_Ok.Text = "Fix Audit"
            End If

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "ComboBox_KeyDown", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Turns Enter into Tab for every input it is attached to.
    ''' </summary>
    Private Sub TextBox_KeyDown(sender As Object, e As KeyEventArgs)
        Try
            ' Suppressing the key press stops Enter from reaching the control itself.
            If e.KeyCode = Keys.Enter Then e.SuppressKeyPress = True
            With sender
                If e.KeyCode = Keys.Enter Then
                    e.Handled = True
                    ' SendKeys moves focus to the next control in tab order, which follows the
                    ' order in which the controls were created.
                    SendKeys.Send("{tab}")
                End If
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "TextBox_KeyDown", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Lists only screens that have rows in Mast_Transaction_Layout, sorted by name, and binds them
    ''' to Cmb_Box with Screen_code as the value. When no screen qualifies, setting SelectedIndex to
    ''' 0 on the empty list throws, and the error is reported through ShowErrorMsg.
    ''' </summary>
    Sub Set_Mast_Screen()
        Dim Screen_Dv As New DataView
        Try
            Con.Open()
            Sql = "Select Screen_code, Screen_Name from Mast_Screen where Screen_code in (Select Distinct Layout_Screen_Code from Mast_Transaction_Layout) Order by Screen_Name"
            ' The old copy of the table is removed so that refilling does not add rows to the
            ' shared DataSet on every selection.
            Con.Remove_DataTable("Reset_Layout_Screen_Mast")
            Con.Fill_DataSet(Sql, "Reset_Layout_Screen_Mast")
            ' An empty filter and sort keep the rows in the order the query returned them, which
            ' is by name.
            Screen_Dv = New DataView(Con.Con_DataSet.Tables("Reset_Layout_Screen_Mast"), "", "", DataViewRowState.CurrentRows)
            With Cmb_Box
                .DataSource = Screen_Dv
                .DisplayMember = "Screen_Name"
                .ValueMember = "Screen_code"
                .SelectedIndex = 0
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Set_Mast_Screen", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Loads only distributors with Dist_Status = 1 into Cmb_Dist, with Dist_Code as the value.
    ''' Get_Item_Master applies a distributor filter only when SelectedIndex is above 0.
    ''' </summary>
    Sub Set_Mast_Distributor()
        Dim Screen_Dv As New DataView
        Try
            Sql = "Select Dist_code, Dist_Name from MAst_Distributor where Dist_Status=1"
            Con.Open()
            Con.Remove_DataTable("Mast_Distributor_Table")
            Con.Fill_DataSet(Sql, "Mast_Distributor_Table")
            Screen_Dv = New DataView(Con.Con_DataSet.Tables("Mast_Distributor_Table"), "", "", DataViewRowState.CurrentRows)
            With Cmb_Dist
                .DataSource = Screen_Dv
                .DisplayMember = "Dist_Name"
                .ValueMember = "Dist_Code"
                .SelectedIndex = 0
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Set_Mast_Distributor", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes sales and session data for the inclusive date range after a password check, all in
    ''' one transaction, so a failure in any delete rolls back every earlier delete. Detail and
    ''' payment rows are deleted first because they are found through their head rows; deleting the
    ''' heads first would leave nothing to select them by. With Only_Book_2 the book filter applies
    ''' to the three sales statements only, and sessions in the range are always purged.
    ''' </summary>
    Sub Purge_Data(ByVal Only_Book_2 As Boolean)
        Dim Bk2 As String = String.Empty
        Try
            If Check_Runtime_Password("Purge", "Enter Password :") Then
                Try
                    Con.Open()
                    Con.BeginTransaction()
                    ' Bk2 starts with a space and "and", so it can be appended after the bracketed
                    ' date test or the subquery's WHERE.
                    If Only_Book_2 Then
                        Bk2 = " and bill_book_Type = 2"
                    End If
                    ' Dates are sent as yyyyMMdd text and both ends of the range are inclusive.
                    Sql = "Delete from tran_sales_dtl where bill_no in (select bill_no from tran_sales_head where (bill_date >= '" &
                          Format(DtpFromDt.Value, "yyyyMMdd") & "' and bill_date <= '" & Format(DtpToDt.Value, "yyyyMMdd") & "')" & Bk2 & ")"
                    Con.Execute(Sql)
                    ' Only payment rows with Bill_Paym_Tran_Type 15 are removed, matched on the
                    ' bill numbers of the heads in the range.
                    Sql = "Delete from tran_paym_dtl where bill_paym_tran_type = 15 and Bill_Paym_Tran_no in (select bill_no from tran_sales_head where (bill_date  >= '" &
                          Format(DtpFromDt.Value, "yyyyMMdd") & "' and bill_date <= '" & Format(DtpToDt.Value, "yyyyMMdd") & "')" & Bk2 & ")"
                    Con.Execute(Sql)
                    Sql = "Delete from tran_sales_head where (bill_date >= '" & Format(DtpFromDt.Value, "yyyyMMdd") & "' and bill_date <= '" &
                          Format(DtpToDt.Value, "yyyyMMdd") & "')" & Bk2
                    Con.Execute(Sql)
                    'Deleting from shift start denominations
                    Sql = "delete from Tran_Session_dtl where sess_code in (select sess_code from Tran_Session_head where Sess_Date >= '" & Format(DtpFromDt.Value, "yyyyMMdd") & "' and Sess_Date <= '" & Format(DtpToDt.Value, "yyyyMMdd") & "')"
                    Con.Execute(Sql)
                    Sql = "delete from Tran_Sess_Denom_Dtl where sesden_sess_code in (select sess_code from Tran_Session_head where Sess_Date >= '" & Format(DtpFromDt.Value, "yyyyMMdd") & "' and Sess_Date <= '" & Format(DtpToDt.Value, "yyyyMMdd") & "')"
                    Con.Execute(Sql)
                    Sql = "delete from Tran_Session_head where Sess_Date >= '" & Format(DtpFromDt.Value, "yyyyMMdd") & "' and Sess_Date <= '" & Format(DtpToDt.Value, "yyyyMMdd") & "'"
                    Con.Execute(Sql)
                    ' The commit runs only after all six deletes have succeeded.
                    Con.CommitTransaction()
                Catch ex As Exception
                    ' After the rollback, Exit Sub skips the completion message.
                    Con.RollBack()
                    ShowErrorMsg(Me.Name, "Purge_Data", ex)
                    Exit Sub
                End Try

                MsgBox("Purge data completed", MsgBoxStyle.OkOnly)
            Else
                MsgBox("Wrong Password, Purge cannot be done.", MsgBoxStyle.OkOnly)
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Purge_Data", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sets Tran_Ref_Gen_Seq to 'D' on the Tran_Ref_Master row whose Tran_Ref_Tran_Id is 3. It is
    ''' behind the same "Purge" password prompt as the purge. A wrong password ends silently with no
    ''' message.
    ''' </summary>
    Sub Reset_BillSeq_Daily()
        Try
            If Check_Runtime_Password("Purge", "Enter Password :") Then
                Try
                    Con.Open()
                    Con.BeginTransaction()
                    ' The single UPDATE still runs inside a transaction, so a failure rolls back
                    ' and the success message is skipped.
                    Sql = "update Tran_Ref_Master set Tran_Ref_Gen_Seq = 'D' where Tran_Ref_Tran_Id = 3"
                    Con.Execute(Sql)
                    Con.CommitTransaction()
                Catch ex As Exception
                    Con.RollBack()
                    MsgBox(Me.Name & " - Reset_BillSeq_Daily" & vbNewLine & ex.Message)
                    Exit Sub
                End Try

                MsgBox("Bill Daily sequence changed", MsgBoxStyle.OkOnly)
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Reset_BillSeq_Daily", ex)
        End Try
    End Sub
    ''' <summary>
    ''' For the screen chosen in Cmb_Box, pins Sno, Code, UD_Id and Name to positions 0 to 3, and
    ''' Code also gets width 0. Every other column is renumbered from 4 upward in its current
    ''' position order. All five updates share one transaction.
    ''' </summary>
    Sub Reset_Screen_Layout()
        Try
            If Check_Runtime_Password("Screen Layout", "Enter Password :") Then
                Try
                    Con.Open()
                    Con.BeginTransaction()
                    ' Val turns the selected Screen_code into a number, and gives 0 when nothing
                    ' is selected.
                    Sql = "update Mast_Transaction_Layout set Layout_Column_Position = 0 where Layout_Screen_Code = " & Val(Cmb_Box.SelectedValue) & " and Layout_Column_Name = 'Sno'"
                    Con.Execute(Sql)
                    Sql = "update Mast_Transaction_Layout set Layout_Column_Position = 1, Layout_Column_width = 0 where Layout_Screen_Code = " & Val(Cmb_Box.SelectedValue) & " and Layout_Column_Name = 'Code'"
                    Con.Execute(Sql)
                    Sql = "update Mast_Transaction_Layout set Layout_Column_Position = 2 where Layout_Screen_Code = " & Val(Cmb_Box.SelectedValue) & " and Layout_Column_Name = 'UD_Id'"
                    Con.Execute(Sql)
                    Sql = "update Mast_Transaction_Layout set Layout_Column_Position = 3 where Layout_Screen_Code = " & Val(Cmb_Box.SelectedValue) & " and Layout_Column_Name = 'Name'"
                    Con.Execute(Sql)
                    'Mast_Transaction_Layout
                    Sql = "update Mast_Transaction_Layout set Layout_Column_Position = Row + 3 from "
                    Sql = Sql + " (" & vbTab
                    Sql = Sql + " SELECT ROW_NUMBER() "
                    Sql = Sql + "         OVER (ORDER BY layout_column_position) AS Row, "
                    Sql = Sql + "     * "
                    Sql = Sql + " FROM Mast_Transaction_Layout"
                    Sql = Sql & " where Layout_Screen_Code = " & Val(Cmb_Box.SelectedValue)
                    Sql = Sql + " and Layout_Column_Name not in ('Sno','Code','UD_Id','Name')"
                    Sql = Sql + " ) lay"
                    ' The derived table is joined back by column name and limited to the same
                    ' screen, so columns with the same name on other screens are untouched.
                    Sql = Sql & " where Mast_Transaction_Layout.Layout_Screen_Code = " & Val(Cmb_Box.SelectedValue) & " and lay.Layout_Column_Name = Mast_Transaction_Layout.Layout_Column_Name "
                    Con.Execute(Sql)
                    Con.CommitTransaction()
                Catch ex As Exception
                    Con.RollBack()
                    MsgBox(Me.Name & " - Reset_Screen_Layout" & vbNewLine & ex.Message)
                    Exit Sub
                End Try

                MsgBox("Screen Layout changed", MsgBoxStyle.OkOnly)
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Reset_Screen_Layout", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Builds a CSV settlement sheet one day at a time from From to To, then writes it to
    ''' Settlement.csv in the current working directory, replacing any earlier file. Each day gets a
    ''' money in/out block from sales, sessions, receipts, returns and vouchers with its totals. It
    ''' then gets a per-counter block of actual, collected and difference amounts with their totals.
    ''' A day with no rows in either block adds nothing to the file.
    ''' </summary>
    Private Sub Export_Settlement_Data()
        Dim ds As New DataView
        Dim MySw As IO.StreamWriter
        Try
            Dim Csv_Str As String = ""
            Dim Row As String
            Dim CT As Double
            Dim DSum As Double
            Dim Km As Double
            Dim Increment As Integer = 0
            Row = ""
            ' The header has eight captions. The first block fills the first five columns, and the
            ' second block fills the first three plus the last three.
            Row = Row & "Date" & ","
            Row = Row & "Ctr" & ","
            Row = Row & "Description" & ","
            Row = Row & "Cash In" & ","
            Row = Row & "Cash Out" & ","
            Row = Row & "Actuals" & ","
            Row = Row & "Collected" & ","
            Row = Row & "Discrepancy" & ","
            Csv_Str = Csv_Str & Row & vbNewLine

            ' Increment is the day offset from From, and the test at the end of the loop stops
            ' once From plus Increment passes To. From and To one day apart run Increment 0 and 1,
            ' and equal dates run a single day.
            Do While True
                Sql = ""
                ' Every SELECT of the UNION ALL returns Date, Ctr_Code, Remarks, Amount_In and
                ' Amount_Out, and the loop below reads those names.
                Sql = Sql & " Select Bill_Date as Date, '' as Ctr_Code, 'Total Sales' as Remarks"
                Sql = Sql & " , isnull(SUM(Bill_Paym_Amount), 0) as Amount_In"
                Sql = Sql & " , 0 as Amount_Out "
                Sql = Sql & " from Tran_Paym_Dtl with (nolock)"
                Sql = Sql & " inner join Tran_Sales_Head with (nolock) on Bill_No = Bill_Paym_Tran_No and Bill_Paym_Tran_Type = 15"
                Sql = Sql & " where Bill_Date = '" & Format(DtpFromDt.Value.AddDays(Increment), "yyyyMMdd") & "' and Bill_Status = 1"
                Sql = Sql & " Group by Bill_Date"
                Sql = Sql & " "
                Sql = Sql & " union all"
                Sql = Sql & " "
                ' Opening cash is summed per counter from denomination rows with tender code 9001.
                ' The counter goes into the Remarks text, not into Ctr_Code.
                Sql = Sql & " SELECT Sess_Date as Date, '' as Ctr_Code, 'Opening Cash - ' + Sess_Ctr_Code as Remarks"
                Sql = Sql & " , isnull(SUM(sesden_amount), 0) as Amount_In"
                Sql = Sql & " , 0 as Amount_Out"
                Sql = Sql & "  from Tran_Sess_Denom_Dtl with (nolock)"
                Sql = Sql & "  inner join Tran_Session_Head with (nolock) on Sess_Code = Sesden_Sess_Code"
                Sql = Sql & " where Sess_Date = '" & Format(DtpFromDt.Value.AddDays(Increment), "yyyyMMdd") & "' and SesDen_Tender_Code = 9001"
                Sql = Sql & " Group by Sess_Date, Sess_Ctr_Code"
                Sql = Sql & " "
                Sql = Sql & " union all"
                Sql = Sql & " "
                ' Denomination rows with tender code 9002 appear as money in, one row per counter
                ' and reference.
                Sql = Sql & " SELECT Sess_Date as Date, Sess_Ctr_Code as Ctr_Code, SesDen_Ref as Remarks"
                Sql = Sql & " , isnull(SUM(sesden_amount), 0) as Amount_In"
                Sql = Sql & " , 0 as Amount_Out"
                Sql = Sql & "  from Tran_Sess_Denom_Dtl with (nolock)"
                Sql = Sql & "  inner join Tran_Session_Head with (nolock) on Sess_Code = Sesden_Sess_Code"
                Sql = Sql & " where Sess_Date = '" & Format(DtpFromDt.Value.AddDays(Increment), "yyyyMMdd") & "' and SesDen_Tender_Code = 9002"
                Sql = Sql & " Group by Sess_Date, Sess_Ctr_Code, SesDen_Ref"
                Sql = Sql & " "
                Sql = Sql & " union all"
                Sql = Sql & " "
                ' The chit, due and outstanding receipts count only payment rows with
                ' Bill_Paym_TenderType 1.
                Sql = Sql & " Select Chit_Date as Date, '' as Ctr_Code, 'Chit Receipt' as Remarks"
                Sql = Sql & " , isnull(SUM(Bill_Paym_Amount), 0) as Amount_In"
                Sql = Sql & " , 0 as Amount_Out"
                Sql = Sql & " from Tran_Paym_Dtl  with (nolock)"
                Sql = Sql & " inner join Tran_Chit_Head with (nolock) on Chit_Paym_Ref_No = Bill_Paym_No and Bill_Paym_TenderType = 1"
                Sql = Sql & " where Chit_Date = '" & Format(DtpFromDt.Value.AddDays(Increment), "yyyyMMdd") & "'"
                Sql = Sql & " Group by Chit_Date"
                Sql = Sql & " "
                Sql = Sql & " union all"
                Sql = Sql & " "
                Sql = Sql & " SELECT Due_Date as Date, '' as Ctr_Code, 'Due Receipt' as Remarks"
                Sql = Sql & " , isnull(SUM(Bill_Paym_Amount), 0) as Amount_In"
                Sql = Sql & " , 0 as Amount_Out"
                Sql = Sql & " from Tran_Paym_Dtl  with (nolock)"
                Sql = Sql & " inner join Due_Customer with (nolock) on Due_No = Bill_Paym_Tran_No and Bill_Paym_Tran_Type = 23 and Bill_Paym_TenderType = 1"
                Sql = Sql & " where Due_Date = '" & Format(DtpFromDt.Value.AddDays(Increment), "yyyyMMdd") & "' and Due_Tran_Type = 11"
                Sql = Sql & " Group by Due_Date"
                Sql = Sql & " "
                Sql = Sql & " union all"
                Sql = Sql & " "
                Sql = Sql & " SELECT Out_Date as Date, '' as Ctr_Code, 'Outstanding Receipt' as Remarks"
                Sql = Sql & " , isnull(SUM(Bill_Paym_Amount), 0) as Amount_In"
                Sql = Sql & " , 0 as Amount_Out"
                Sql = Sql & " from Tran_Paym_Dtl  with (nolock)"
                Sql = Sql & " inner join Out_Customer with (nolock) on Out_No = Bill_Paym_Tran_No and Bill_Paym_Tran_Type = 21 and Bill_Paym_TenderType = 1"
                Sql = Sql & " where Out_Date = '" & Format(DtpFromDt.Value.AddDays(Increment), "yyyyMMdd") & "' and Out_Tran_Type = 9"
                Sql = Sql & " Group by Out_Date"
                Sql = Sql & " "
                Sql = Sql & " union all"
                Sql = Sql & " "
                ' Sales payments with a tender type other than 1 are listed as money out, one row
                ' per tender description from Mast_Tender.
                Sql = Sql & " Select Bill_Date as Date, '' as Ctr_Code, Description as Remarks"
                Sql = Sql & " , 0 as Amount_In"
                Sql = Sql & " , isnull(SUM(Bill_Paym_Amount), 0) as Amount_Out "
                Sql = Sql & " from Tran_Paym_Dtl with (nolock) "
                Sql = Sql & " inner join Tran_Sales_Head with (nolock) on Bill_No = Bill_Paym_Tran_No and Bill_Paym_Tran_Type = 15 and Bill_Paym_TenderType <> 1"
                Sql = Sql & " inner join Mast_Tender with (nolock) on Bill_Paym_TenderCode = TID_Pk"
                Sql = Sql & " where Bill_Date = '" & Format(DtpFromDt.Value.AddDays(Increment), "yyyyMMdd") & "' and Bill_Status = 1"
                Sql = Sql & " group by Bill_Date, Description"
                Sql = Sql & " "
                Sql = Sql & " union all"
                Sql = Sql & " "
                Sql = Sql & " Select SalRet_Date as Date, '' as Ctr_Code, 'Sales Return' as Remarks"
                Sql = Sql & " , 0 as Amount_In"
                Sql = Sql & " , isnull(SUM(Bill_Paym_Amount), 0) as Amount_Out "
                Sql = Sql & " from Tran_Paym_Dtl with (nolock)"
                Sql = Sql & " inner join Tran_SalesRet_Head with (nolock) on SalRet_No = Bill_Paym_Tran_No and Bill_Paym_Tran_Type = 27 and Bill_Paym_TenderType = 1"
                Sql = Sql & " where SalRet_Date = '" & Format(DtpFromDt.Value.AddDays(Increment), "yyyyMMdd") & "' and SalRet_Status = 1"
                Sql = Sql & " Group by SalRet_Date"
                Sql = Sql & " "
                Sql = Sql & " union all"
                Sql = Sql & " "
                ' Denomination rows with tender code 9003 appear as money out per counter and
                ' reference, mirroring the 9002 rows above.
                Sql = Sql & " SELECT Sess_Date as Date, Sess_Ctr_Code as Ctr_Code, SesDen_Ref as Remarks"
                Sql = Sql & " , 0 as Amount_In"
                Sql = Sql & " , isnull(SUM(sesden_amount), 0) as Amount_Out"
                Sql = Sql & "  from Tran_Sess_Denom_Dtl with (nolock)"
                Sql = Sql & "  inner join Tran_Session_Head with (nolock) on Sess_Code = Sesden_Sess_Code"
                Sql = Sql & " where Sess_Date = '" & Format(DtpFromDt.Value.AddDays(Increment), "yyyyMMdd") & "' and SesDen_Tender_Code = 9003"
                Sql = Sql & " Group by Sess_Date, Sess_Ctr_Code, SesDen_Ref"
                Sql = Sql & " "
                Sql = Sql & " union all"
                Sql = Sql & " "
                ' Voucher payments are grouped by ledger name and by the counter code of the
                ' payment row.
                Sql = Sql & " Select Vouch_Date as Date, d.Ctr_Code as Ctr_Code, Ledger_Name as Remarks"
                Sql = Sql & " , 0 as Amount_In"
                Sql = Sql & " , isnull(SUM(Bill_Paym_Amount), 0) as Amount_Out "
                Sql = Sql & " from Tran_Paym_Dtl d with (nolock)"
                Sql = Sql & " inner join Tran_Voucher with (nolock) on Vouch_Paym_Ref_No = Bill_Paym_No and Bill_Paym_Tran_Type = 33 and Bill_Paym_TenderType = 1"
                Sql = Sql & " inner join Mast_Ledger on Ledger_Code = Vouch_Ledger_Code"
                Sql = Sql & " where Vouch_Date = '" & Format(DtpFromDt.Value.AddDays(Increment), "yyyyMMdd") & "'"
                Sql = Sql & " group by Vouch_Date, d.Ctr_Code, Ledger_Name"
                ' The shared table name Settlement is removed and refilled for each query, so each
                ' day and block reads only its own rows.
                Con.Remove_DataTable("Settlement")
                Con.Fill_DataSet(Sql, "Settlement")
                ds = New DataView(Con.Con_DataSet.Tables("Settlement"), "", "", DataViewRowState.CurrentRows)
                Dim DataFound As Boolean = False
                CT = 0
                DSum = 0
                ' DataFound is set to True only after the loop, so it is True exactly when the
                ' block has rows.
                For ik = 0 To ds.Count - 1
                    DataFound = False
                    'Load all days sales
                    Row = ""
                    ' Date is printed as dd/MM/yyyy. Appending an empty string turns a null
                    ' counter or remark into an empty cell.
                    Row = Row & Format((ds(ik)("Date")), "dd/MM/yyyy") & ","
                    Row = Row & ds(ik)("Ctr_Code") & "" & ","
                    Row = Row & ds(ik)("Remarks") & "" & ","
                    ' Appending an empty string turns DBNull into text, so Val gives 0 instead of
                    ' failing. A zero amount leaves the cell empty.
                    If Val(ds(ik)("Amount_In") & "") = 0 Then
                        Row = Row & ","
                    Else
                        Row = Row & Format(Math.Abs(Val(ds(ik)("Amount_In") & "")), "#0.00") & ","
                    End If
                    If Val(ds(ik)("Amount_Out") & "") = 0 Then
                        Row = Row & ""
                    Else
                        Row = Row & Format(Math.Abs(Val(ds(ik)("Amount_Out") & "")), "#0.00")
                    End If
                    ' Totals add absolute values, as the cells do. An Amount_In of -12.5 prints as
                    ' 12.50 and adds 12.5 to CT.
                    CT = Val(CT) + Math.Abs(Val(ds(ik)("Amount_In") & ""))
                    DSum = Val(DSum) + Math.Abs(Val(ds(ik)("Amount_Out") & ""))
                    Csv_Str = Csv_Str & Row & vbNewLine
                Next
                ' The totals row sits between two rows of ten '=' signs under the In and Out
                ' columns.
                If ds.Count > 0 Then
                    DataFound = True
                    Row = ""
                    Row = Row & "" & ","
                    Row = Row & "" & ","
                    Row = Row & "" & ","
                    Row = Row & New String("="c, 10) & ","
                    Row = Row & New String("="c, 10) & ""
                    Csv_Str = Csv_Str & Row & vbNewLine

                    Row = ""
                    Row = Row & "" & ","
                    Row = Row & "" & ","
                    Row = Row & "" & ","
                    Row = Row & Format(Val(CT), "#0.00") & "" & ","
                    Row = Row & Format(Val(DSum), "#0.00") & ""
                    Csv_Str = Csv_Str & Row & vbNewLine

                    Row = ""
                    Row = Row & "" & ","
                    Row = Row & "" & ","
                    Row = Row & "" & ","
                    Row = Row & New String("="c, 10) & ","
                    Row = Row & New String("="c, 10) & ""
                    Csv_Str = Csv_Str & Row & vbNewLine
                End If
                ' One blank line separates the first block from the counter block.
                If DataFound Then
                    For ik = 1 To 1
                        Csv_Str = Csv_Str & vbNewLine
                    Next
                End If
                Sql = ""
                ' Remarks reads Excess when a counter's summed difference is positive, Short when
                ' it is negative, and empty when it is zero. Only session detail rows with
                ' Sess_Tender_Type 1 count. The empty Amount_In and Amount_Out columns are never
                ' read.
                Sql = Sql & " SELECT Sess_Date as Date, Sess_Ctr_Code as Ctr_Code,case when sum(d.Sess_Dif_Amount) > 0 then 'Excess' when sum(d.Sess_Dif_Amount) < 0 then 'Short' else '' end as Remarks"
                Sql = Sql & " , '' as Amount_In"
                Sql = Sql & " , '' as Amount_Out"
                Sql = Sql & " , isnull(SUM(Sess_Amount), 0) as Actuals"
                Sql = Sql & " , isnull(SUM(Sess_Collection_Amount), 0) as Collected"
                Sql = Sql & " , isnull(SUM(d.Sess_Dif_Amount), 0) as Diff"
                Sql = Sql & "  from Tran_Session_Dtl D"
                Sql = Sql & "  inner join Tran_Session_Head H on H.Sess_Code = D.Sess_Code"
                Sql = Sql & " where Sess_Date = '" & Format(DtpFromDt.Value.AddDays(Increment), "yyyyMMdd") & "' and Sess_Tender_Type = 1"
                Sql = Sql & " Group by Sess_Date, Sess_Ctr_Code"
                Con.Remove_DataTable("Settlement")
                Con.Fill_DataSet(Sql, "Settlement")
                ds = New DataView(Con.Con_DataSet.Tables("Settlement"), "", "", DataViewRowState.CurrentRows)
                CT = 0
                DSum = 0
                Km = 0
                For ik = 0 To ds.Count - 1
                    'Load all days sales
                    Row = ""
                    Row = Row & Format((ds(ik)("Date")), "dd/MM/yyyy") & ","
                    Row = Row & ds(ik)("Ctr_Code") & "" & ","
                    Row = Row & ds(ik)("Remarks") & "" & ","
                    Row = Row & "" & ","
                    Row = Row & "" & ","
                    ' Unlike the first block, these values keep their sign. A difference of -40
                    ' prints as -40.00 and lowers Km by 40.
                    If Val(ds(ik)("Actuals") & "") = 0 Then
                        Row = Row & ","
                    Else
                        Row = Row & Format(Val(ds(ik)("Actuals") & ""), "#0.00") & ","
                    End If
                    If Val(ds(ik)("Collected") & "") = 0 Then
                        Row = Row & ","
                    Else
                        Row = Row & Format(Val(ds(ik)("Collected") & ""), "#0.00") & ","
                    End If
                    If Val(ds(ik)("Diff") & "") = 0 Then
                        Row = Row & ""
                    Else
                        Row = Row & Format(Val(ds(ik)("Diff") & ""), "#0.00")
                    End If

                    ' CT, DSum and Km total the actual, collected and difference amounts across
                    ' all counters of the day.
                    CT = Val(CT) + Val(ds(ik)("Actuals") & "")
                    DSum = Val(DSum) + Val(ds(ik)("Collected") & "")
                    Km = Val(Km) + Val(ds(ik)("Diff") & "")
                    Csv_Str = Csv_Str & Row & vbNewLine
                Next
                If ds.Count > 0 Then
                    DataFound = True
                    Row = ""
                    Row = Row & "" & ","
                    Row = Row & "" & ","
                    Row = Row & "" & ","
                    Row = Row & "" & ","
                    Row = Row & "" & ","
                    Row = Row & New String("="c, 10) & ","
                    Row = Row & New String("="c, 10) & ","
                    Row = Row & New String("="c, 10) & ""
                    Csv_Str = Csv_Str & Row & vbNewLine

                    Row = ""
                    Row = Row & "" & ","
                    Row = Row & "" & ","
                    Row = Row & "" & ","
                    Row = Row & "" & ","
                    Row = Row & "" & ","
                    Row = Row & Format(Val(CT), "#0.00") & "" & ","
                    Row = Row & Format(Val(DSum), "#0.00") & "" & ","
                    Row = Row & Format(Val(Km), "#0.00") & ""
                    Csv_Str = Csv_Str & Row & vbNewLine

                    Row = ""
                    Row = Row & "" & ","
                    Row = Row & "" & ","
                    Row = Row & "" & ","
                    Row = Row & "" & ","
                    Row = Row & "" & ","
                    Row = Row & New String("="c, 10) & ","
                    Row = Row & New String("="c, 10) & ","
                    Row = Row & New String("="c, 10) & ""
                    Csv_Str = Csv_Str & Row & vbNewLine
                End If
                ' Three blank lines separate one day from the next, but only when the day wrote
                ' something.
                If DataFound Then
                    For ik = 1 To 3
                        Csv_Str = Csv_Str & vbNewLine
                    Next
                End If
                ' The offset advances before the range test, so the last day processed is the one
                ' equal to To.
                Increment = Increment + 1
                If DtpFromDt.Value.AddDays(Increment) > DtpToDt.Value Then Exit Do
            Loop
            'Write Data
            MySw = IO.File.CreateText("Settlement.csv")
            MySw.WriteLine(Csv_Str)
            MySw.Close()
            MySw.Dispose()
            MsgBox("Data exported sucessfully", MsgBoxStyle.OkOnly)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Export_Settlement_Data", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Sets the "Sales transaction" counter to the highest bill number found in the sales head or
    ''' detail table, ignoring detail numbers of 999999 and above. For example, a head maximum of
    ''' 120 and a detail maximum of 125 give 125. Both updates run without a password or
    ''' transaction, each as its own statement.
    ''' </summary>
    Private Sub Sales_Seq_Fix()
        Try
            Sql = "update Ref_Number set Ref_Number = (select isnull(max(bill_no), 0) from (select max(bill_no) bill_no from tran_sales_head union all select max(bill_no) bill_no from tran_sales_dtl where bill_no < 999999) a) where Ref_Type = 'Sales transaction'"
            Con.Execute(Sql)
            ' isnull gives 0 when Tran_Paym_Dtl is empty.
            Sql = "update Ref_Number set Ref_Number = (select isnull(max(bill_paym_no), 0) from Tran_Paym_Dtl ) where Ref_Type = 'tender receipt'"
            Con.Execute(Sql)
            MsgBox("Sales seq mismatch fixed sucessfully", MsgBoxStyle.OkOnly)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Sales_Seq_Fix", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Sets the "Batch Dtl" counter to the highest Batchdtl_code in Mast_Item_Batch_dtl, or to 0
    ''' when the table is empty.
    ''' </summary>
    Private Sub Purchase_Batchdtl_fix()
        Try
            Sql = "Update Ref_Number Set Ref_Number=(select Isnull(Max(Batchdtl_code),0) From Mast_Item_Batch_dtl) Where Ref_type='Batch Dtl'"
            Con.Execute(Sql)
            MsgBox("Purchase Batch dtl Seq Fixed Successfully", MsgBoxStyle.OkOnly)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Purchase_Batchdtl_fix", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Aud_Master is read by its three-part name from the Bpartner_Audit database on the same
    ''' server, so the connection's login needs access to that database as well.
    ''' </summary>
    Private Sub Audit_Sequence_Fix()
        Try
            Sql = "Update Ref_Number Set Ref_Number=(select Isnull(Max(Aud_No),0) From Bpartner_Audit..Aud_Master) Where Ref_type='Audit'"
            Con.Execute(Sql)
            MsgBox("Audit Seq Fixed Successfully", MsgBoxStyle.OkOnly)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Audit_Sequence_Fix", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Writes the larger of the highest item_code and the highest numeric item_id as the "item
    ''' master" counter. NewSeq starts at 0, so when both maximums are null the counter becomes 0.
    ''' For example, an item_code maximum of 500 and an item_id maximum of 1203 give 1203.
    ''' </summary>
    Private Sub Item_Master_Seq_Fix()
        Dim NewSeq As Int64
        Try
            ' Appending an empty string turns a null maximum into text, so Val gives 0.
            Dim ItemCode As Int64 = Val(Con.GetValue("Select max(item_code) from mast_item") & "")
            If Val(ItemCode) > Val(NewSeq) Then NewSeq = Val(ItemCode)
            ItemCode = Val(Con.GetValue("Select max(cast(item_id as int)) from mast_item where isnumeric(item_id)=1") & "")
            If Val(ItemCode) > Val(NewSeq) Then NewSeq = Val(ItemCode)

            ' NewSeq is an Int64 and is concatenated directly into the statement.
            Sql = "update Ref_Number set Ref_Number = " & NewSeq & " where Ref_Type = 'item master'"
            Con.Execute(Sql)
            MsgBox("Item Master seq mismatch fixed sucessfully", MsgBoxStyle.OkOnly)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Item_Master_Seq_Fix", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Runs DBCC CHECKDB with REPAIR_ALLOW_DATA_LOSS on Bpartner, which may discard damaged data.
    ''' The database is set to EMERGENCY and SINGLE_USER first, then back to ONLINE and MULTI_USER
    ''' afterwards. If any step throws, the error is shown and the Catch block runs the two
    ''' restoring statements again so the database does not stay in single-user or emergency mode.
    ''' </summary>
    Private Sub Repair_Database()
        Try
            Sql = "ALTER DATABASE Bpartner SET EMERGENCY"
            Con.Execute(Sql)
            Sql = "ALTER DATABASE Bpartner SET SINGLE_USER"
            Con.Execute(Sql)
            ' NO_INFOMSGS and ALL_ERRORMSGS limit the output to errors and report every error for
            ' each object.
            Sql = "DBCC CHECKDB (Bpartner, REPAIR_ALLOW_DATA_LOSS) WITH NO_INFOMSGS, ALL_ERRORMSGS"
            Con.Execute(Sql)
            Sql = "ALTER DATABASE Bpartner SET ONLINE"
            Con.Execute(Sql)
            Sql = "ALTER database Bpartner set MULTI_USER"
            Con.Execute(Sql)
            MsgBox("Repair Database Completed", MsgBoxStyle.OkOnly)
        Catch ex As Exception
            ' An exception raised by the restoring statements inside this Catch block is not
            ' handled here.
            ShowErrorMsg(Me.Name, "Repair_Database", ex)
            Sql = "ALTER DATABASE Bpartner SET ONLINE"
            Con.Execute(Sql)
            Sql = "ALTER database Bpartner set MULTI_USER"
            Con.Execute(Sql)
        End Try
    End Sub
    ''' <summary>
    ''' Calls sp_reindex for BPartner and then shrinks the database, asking DBCC SHRINKDATABASE to
    ''' leave 10 percent free space. Any failure is reported and the shrink is skipped if the first
    ''' call throws.
    ''' </summary>
    Private Sub Shrink_Database()
        Try
            Con.Execute("exec sp_reindex 'BPartner'")
            Con.Execute("DBCC SHRINKDATABASE (BPartner, 10)")
            MsgBox("Shrink Database Completed", MsgBoxStyle.OkOnly)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Shrink_Database", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes held bills dated before today. The detail rows are found through their header rows,
    ''' so they are deleted first, and holds from today stay.
    ''' </summary>
    Private Sub Delete_HoldBill()
        Try
            ' The cutoff is today's date at midnight, sent as MM/dd/yyyy text.
            Sql = "Delete from Tmp_Hd_15 where Hold_no in (Select Hold_no from Tmp_Hs_15 where hold_Dt < '" & Format(Now.Date, "MM/dd/yyyy") & "')"
            Con.Execute(Sql)
            Sql = "Delete from Tmp_Hs_15 where hold_Dt < '" & Format(Now.Date, "MM/dd/yyyy") & "'"
            Con.Execute(Sql)
            MsgBox("Previous date Hold Bills deleted", MsgBoxStyle.OkOnly)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Shrink_Database", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Sets Sess_Status to 2 on every session dated before today. Today's sessions and sessions
    ''' already at 2 are untouched.
    ''' </summary>
    Private Sub Close_Previous_Session()
        Try
            Sql = "Update Tran_Session_Head set Sess_Status = 2 where Sess_Date < '" & Format(Now.Date, "MM/dd/yyyy") & "' and Sess_Status <> 2"
            Con.Execute(Sql)
            MsgBox("Previous date session settlements closed", MsgBoxStyle.OkOnly)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Shrink_Database", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Posts to accounts, in six stages, every transaction whose voucher number is 0 (and whose
    ''' status is 1 where the table has a status): purchases, purchase returns, sales returns,
    ''' distributor payments, customer receipts and due receipts. Each stage loads the pending
    ''' numbers in ascending order and calls Accounts_Execute for each one inside one transaction. A
    ''' failure rolls back that stage and skips the later ones, while earlier stages stay committed.
    ''' </summary>
    Private Sub Account_Posting()
        Dim AccCls As New Cls_Accounts
        Dim AccDv As New DataView
        Dim IntegrateAccounts As Boolean = False

        Dim ErrorMsg As String = ""
        Try
            ' The install path is looked up once and kept. A trailing backslash is then removed,
            ' so "C:\App\" becomes "C:\App".
            If MyAppPath = String.Empty Then MyAppPath = Get_Installed_Path()
            If Strings.Right(MyAppPath, 1) = "\" Then MyAppPath = Strings.Left(MyAppPath, MyAppPath.Length - 1)
            MyLic.License_File_Path = MyAppPath
            MyLic.License_Connection = Con
            ' IntegrateAccounts stays False when the license has no company name. Otherwise it
            ' follows the integrated-accounts module flag, and any edition type above 1 forces it
            ' to True.
            If (MyLic.License_Comp_Name & "") <> "" Then
                IntegrateAccounts = MyLic.License_Module_Integrated_Accounts
                If MyLic.License_Edition_Type > 1 Then IntegrateAccounts = True
            End If
            ' The status label is placed in the middle of the form on every call. On an 800 by 400
            ' client it is 600 wide, with Left (800 - 600) / 2 = 100 and Top 185.
            With Lbl_Status
                .Parent = Me
                .Font = New System.Drawing.Font("Verdana", 8, System.Drawing.FontStyle.Bold)
                .Height = 30
                .Width = .Parent.ClientSize.Width * 0.75
                .Left = (.Parent.ClientSize.Width - .Width) / 2
                .Top = (.Parent.ClientSize.Height - .Height) / 2
                .TextAlign = ContentAlignment.MiddleCenter
                .Text = ""
            End With
            'Purchase
            Lbl_Status.Text = "Collecting Purchase Data ..."
            Application.DoEvents()
            Sql = "Select Purc_No from Tran_Purc_Head where purc_accvouc_no = 0 and Purc_Status = 1"
            Con.Remove_DataTable("Acc_Post_Purc")
            Con.Fill_DataSet(Sql, "Acc_Post_Purc")
            ' Sorting by number means vouchers are created in transaction-number order.
            AccDv = New DataView(Con.Con_DataSet.Tables("Acc_Post_Purc"), "", "Purc_No", DataViewRowState.CurrentRows)
            Try
                Con.Open()
                Con.BeginTransaction()
                ' When there are no pending rows, an empty transaction is committed and the next
                ' stage starts.
                For ik = 0 To AccDv.Count - 1
                    Lbl_Status.Text = "Processing Purchase Data " & ik + 1 & "/" & AccDv.Count
                    Application.DoEvents()
                    With AccCls
                        ' The same Cls_Accounts instance is reused, with its number and type set
                        ' again before each Accounts_Execute.
                        .Accounts_Tran_No = Val(AccDv(ik)("Purc_No") & "")
                        .Accounts_Tran_Type = ClsTransaction.Transaction.Nt_Purchase
                        ' Accounts_Execute returns an empty string on success and an error message
                        ' otherwise.
                        ErrorMsg = .Accounts_Execute(IntegrateAccounts)
                        If ErrorMsg <> String.Empty Then
                            ' Throwing turns the returned message into the rollback path for the
                            ' whole stage.
                            Throw New Exception(ErrorMsg)
                        End If
                    End With
                Next
                ' DoEvents calls inside the loop let the label repaint, but the whole stage is
                ' committed only here.
                Con.CommitTransaction()
            Catch ex As Exception
                ' Exit Sub stops the remaining stages, so rows of later types stay unposted until
                ' the next run.
                Con.RollBack()
                ShowErrorMsg(Me.Name, "Account_Posting_Purchase", ex)
                Exit Sub
            End Try
            Lbl_Status.Text = "Posting Purchase Completed"
            Application.DoEvents()
            'Purchase Return
            Lbl_Status.Text = "Collecting Purchase Return Data ..."
            Application.DoEvents()
            Sql = "Select PurRet_No from Tran_PurcRet_Head where purRet_accvouc_no = 0 and PurRet_Status = 1"
            Con.Remove_DataTable("Acc_Post_PurcRet")
            Con.Fill_DataSet(Sql, "Acc_Post_PurcRet")
            AccDv = New DataView(Con.Con_DataSet.Tables("Acc_Post_PurcRet"), "", "PurRet_No", DataViewRowState.CurrentRows)
            Try
                Con.Open()
                Con.BeginTransaction()
                For ik = 0 To AccDv.Count - 1
                    Lbl_Status.Text = "Processing Purchase return Data " & ik + 1 & "/" & AccDv.Count
                    Application.DoEvents()
                    With AccCls
                        .Accounts_Tran_No = Val(AccDv(ik)("PurRet_No") & "")
                        .Accounts_Tran_Type = ClsTransaction.Transaction.Nt_Purchase_Return
                        ErrorMsg = .Accounts_Execute(IntegrateAccounts)
                        If ErrorMsg <> String.Empty Then
                            Throw New Exception(ErrorMsg)
                        End If
                    End With
                Next
                Con.CommitTransaction()
            Catch ex As Exception
                Con.RollBack()
                ShowErrorMsg(Me.Name, "Account_Posting_Purchase_Return", ex)
                Exit Sub
            End Try
            Lbl_Status.Text = "Posting Purchase Return Completed"
            Application.DoEvents()
            'Sales Return
            Lbl_Status.Text = "Collecting Sales Return Data ..."
            Application.DoEvents()
            Sql = "Select SalRet_No from Tran_SalesRet_Head where SalRet_accvouc_no = 0 and SalRet_Status = 1"
            Con.Remove_DataTable("Acc_Post_SalRet")
            Con.Fill_DataSet(Sql, "Acc_Post_SalRet")
            AccDv = New DataView(Con.Con_DataSet.Tables("Acc_Post_SalRet"), "", "SalRet_No", DataViewRowState.CurrentRows)
            Try
                Con.Open()
                Con.BeginTransaction()
                For ik = 0 To AccDv.Count - 1
                    Lbl_Status.Text = "Processing Sales Return Data " & ik + 1 & "/" & AccDv.Count
                    Application.DoEvents()
                    With AccCls
                        .Accounts_Tran_No = Val(AccDv(ik)("SalRet_No") & "")
                        .Accounts_Tran_Type = ClsTransaction.Transaction.Nt_Sales_Return
                        ErrorMsg = .Accounts_Execute(IntegrateAccounts)
                        If ErrorMsg <> String.Empty Then
                            Throw New Exception(ErrorMsg)
                        End If
                    End With
                Next
                Con.CommitTransaction()
            Catch ex As Exception
                Con.RollBack()
                ShowErrorMsg(Me.Name, "Account_Posting_Sale_Return", ex)
                Exit Sub
            End Try
            Lbl_Status.Text = "Posting Sales Return Data Completed"
            Application.DoEvents()
            'Distibutor Payment
            Lbl_Status.Text = "Collecting Distributor Payment Data ..."
            Application.DoEvents()
            ' Distributor rows with Out_Tran_Type 10 or 32 are picked up for this stage.
            Sql = "Select Out_No from Out_Distributor where Out_accvouc_no = 0 and (Out_Tran_Type = 10 or Out_Tran_Type = 32)"
            Con.Remove_DataTable("Acc_Post_OutDist")
            Con.Fill_DataSet(Sql, "Acc_Post_OutDist")
            AccDv = New DataView(Con.Con_DataSet.Tables("Acc_Post_OutDist"), "", "Out_No", DataViewRowState.CurrentRows)
            Try
                Con.Open()
                Con.BeginTransaction()
                For ik = 0 To AccDv.Count - 1
                    Lbl_Status.Text = "Processing Distributor Payment Data " & ik + 1 & "/" & AccDv.Count
                    Application.DoEvents()
                    With AccCls
                        .Accounts_Tran_No = Val(AccDv(ik)("Out_No") & "")
                        .Accounts_Tran_Type = ClsTransaction.Transaction.Nt_DistributorPayment
                        ErrorMsg = .Accounts_Execute(IntegrateAccounts)
                        If ErrorMsg <> String.Empty Then
                            Throw New Exception(ErrorMsg)
                        End If
                    End With
                Next
                Con.CommitTransaction()
            Catch ex As Exception
                Con.RollBack()
                ShowErrorMsg(Me.Name, "Account_Posting_DistPayment", ex)
                Exit Sub
            End Try
            Lbl_Status.Text = "Posting Distributor Payment Completed"
            Application.DoEvents()
            'Customer Receipt 
            Lbl_Status.Text = "Collecting Customer Receipt Data ..."
            Application.DoEvents()
            ' Customer rows with Out_Tran_Type 9 or 31 are picked up for this stage.
            Sql = "Select Out_No from Out_Customer where Out_accvouc_no = 0 and (Out_Tran_Type = 9 or Out_Tran_Type = 31)"
            Con.Remove_DataTable("Acc_Post_OutCust")
            Con.Fill_DataSet(Sql, "Acc_Post_OutCust")
            AccDv = New DataView(Con.Con_DataSet.Tables("Acc_Post_OutCust"), "", "Out_No", DataViewRowState.CurrentRows)
            Try
                Con.Open()
                Con.BeginTransaction()
                For ik = 0 To AccDv.Count - 1
                    Lbl_Status.Text = "Processing Customer Receipt Data " & ik + 1 & "/" & AccDv.Count
                    Application.DoEvents()
                    With AccCls
                        .Accounts_Tran_No = Val(AccDv(ik)("Out_No") & "")
                        .Accounts_Tran_Type = ClsTransaction.Transaction.Nt_CustomerReceipt
                        ErrorMsg = .Accounts_Execute(IntegrateAccounts)
                        If ErrorMsg <> String.Empty Then
                            Throw New Exception(ErrorMsg)
                        End If
                    End With
                Next
                Con.CommitTransaction()
            Catch ex As Exception
                Con.RollBack()
                ShowErrorMsg(Me.Name, "Account_Posting_CustReceipt", ex)
                Exit Sub
            End Try
            Lbl_Status.Text = "Posting Customer Receipt Completed"
            Application.DoEvents()
            'Due Customer Receipt 
            Lbl_Status.Text = "Collecting Due Customer Receipt Data ..."
            Application.DoEvents()
            ' Due rows with Due_Tran_Type 11 or 33 are picked up for this stage.
            Sql = "Select Due_No from Due_Customer where Due_accvouc_no = 0 and (Due_Tran_Type = 11 or Due_Tran_Type = 33)"
            Con.Remove_DataTable("Acc_Post_DueCust")
            Con.Fill_DataSet(Sql, "Acc_Post_DueCust")
            AccDv = New DataView(Con.Con_DataSet.Tables("Acc_Post_DueCust"), "", "Due_No", DataViewRowState.CurrentRows)
            Try
                Con.Open()
                Con.BeginTransaction()
                For ik = 0 To AccDv.Count - 1
                    Lbl_Status.Text = "Processing Due Customer Receipt Data " & ik + 1 & "/" & AccDv.Count
                    Application.DoEvents()
                    With AccCls
                        .Accounts_Tran_No = Val(AccDv(ik)("Due_No") & "")
                        .Accounts_Tran_Type = ClsTransaction.Transaction.Nt_DueReceipt
                        ErrorMsg = .Accounts_Execute(IntegrateAccounts)
                        If ErrorMsg <> String.Empty Then Throw New Exception(ErrorMsg)
                    End With
                Next
                Con.CommitTransaction()
            Catch ex As Exception
                Con.RollBack()
                ShowErrorMsg(Me.Name, "Account_Posting_DueReceipt", ex)
                Exit Sub
            End Try
            Lbl_Status.Text = "Posting Due Customer Receipt Completed"
            Application.DoEvents()
            ' The final message stays on the label after the method returns.
            Lbl_Status.Text = "Posting Accounts Completed !!!"
            Application.DoEvents()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Account_Posting", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Tender_Action is untyped and is compared with the enum ids. The card tool clears
    ''' Details_Must for TenderType 4, and the three hide tools set Hide = 1 for TenderType 2, 5 and
    ''' 3.
    ''' </summary>
    Private Sub Update_Tender(ByVal Tender_Action)
        Dim DestSql As String = ""
        Try
            If Tender_Action = Tools_Id.Tender_Card_Details Then
                DestSql = "update Mast_Tender set Details_Must = 0 where TenderType = 4"
            ElseIf Tender_Action = Tools_Id.Tender_Hide_Cheque Then
                DestSql = "update Mast_Tender set Hide = 1 where TenderType = 2"
            ElseIf Tender_Action = Tools_Id.Tender_Hide_Coupon Then
                DestSql = "update Mast_Tender set Hide = 1 where TenderType = 5"
            ElseIf Tender_Action = Tools_Id.Tender_Hide_Credit Then
                DestSql = "update Mast_Tender set Hide = 1 where TenderType = 3"
            End If
            ' Every Mast_Tender row of the chosen type is changed in one statement, without a
            ' transaction.
            Con.Execute(DestSql)
            MsgBox("Completed", MsgBoxStyle.OkOnly)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Update_Tender", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sets cfg_value to 1 on the Mast_config row with screen code 15 and key 1. This is the
    ''' setting the Confirm Print tool targets.
    ''' </summary>
    Private Sub Update_Confirm_Print_Sales()
        Dim DestSql As String = ""
        Try
            DestSql = "update Mast_config set cfg_value = 1 where cfg_screen_code = 15 and cfg_keyvalue = 1"
            Con.Execute(DestSql)
            MsgBox("Completed", MsgBoxStyle.OkOnly)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Update_Confirm_Print_Sales", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads item rows together with distributor, brand and category names, optionally for one
    ''' distributor, copies them cell by cell into the off-screen grid, and then calls
    ''' Export_Data_To_Excel. Left joins keep items that have no brand, category or distributor. An
    ''' item linked to several distributors appears once for each link. GST_PERC is always an empty
    ''' column.
    ''' </summary>
    Private Sub Get_Item_Master()

        Dim Screen_Dv As New DataView
        Try
            Sql = "select a.item_code,Item_Id,item_name,item_short_name, isnull(item_selling,'') as Selling, " & _
                  " isnull(item_mrp,'') as Mrp," & _
                  " Item_Gst_Hsn AS HSN_CODE,'' GST_PERC," & _
                  " Isnull(Dist_Name,'') As Dist_NAme," & _
                  " isnull(brand_name,'') as Brand_Name," & _
                  " isnull(maj_name,'') as Category_Major,isnull(min_name,'') as Category_minor" & _
                  " ,isnull(int_name,'') as category_inter" & _
                  " from mast_item as a" & _
                  " Left outer join Mast_Dist_Item_dtl on Distitem_Item_code=a.Item_code" & _
                  " left join mast_category_major on maj_code=a.item_cat_major" & _
                  " left join mast_brand on a.item_brand=brand_code left join mast_category_minor on min_code=a.item_cat_minor" & _
                  " left join mast_category_inter  on int_code=a.item_cat_inter" & _
                  " Left join mast_distributor on dist_code=distitem_dist_code"
            ' Index 0 means no filter. A Dist_code filter on the left-joined distributor table
            ' drops every item without that distributor.
            If Cmb_Dist.SelectedIndex > 0 Then
                Sql = Sql & (" Where Dist_code=" & Cmb_Dist.SelectedValue & "")
            End If
            Con.Remove_DataTable("Get_Item_Details")
            Con.Fill_DataSet(Sql, "Get_Item_Details")
            Screen_Dv = New DataView(Con.Con_DataSet.Tables("Get_Item_Details"), "", "", DataViewRowState.CurrentRows)
            ' With no rows nothing is exported and no message is shown.
            If Screen_Dv.Count = 0 Then Exit Sub
            If Screen_Dv.Count > 0 Then
                Dim dt1 As New DataTable
                dt1 = Screen_Dv.ToTable
                With dgv
                    If Screen_Dv.Count = 0 Then Exit Sub
                    ' Without the new-row line every row holds an item (Mono keeps no values in it).
                    .AllowUserToAddRows = False
                    ' Setting ColumnCount and RowCount on the unbound grid creates blank cells to
                    ' fill. The headers copy the query's column names, which the export writes as
                    ' sheet row 1.
                    .ColumnCount = dt1.Columns.Count
                    .RowCount = Screen_Dv.Count
                    For k As Integer = 0 To dt1.Columns.Count - 1
                        .Columns(k).HeaderText = dt1.Columns(k).ColumnName
                    Next
                    For l As Integer = 0 To Screen_Dv.Count - 1
                        For m As Integer = 0 To .Columns.Count - 1
                            ' Item takes the column index first and the row index second.
                            .Item(m, l).Value = Screen_Dv(l)(m)
                        Next
                    Next
                End With
                ' The export reads only the grid, not the DataView.
                Export_Data_To_Excel()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Get_Item_Master", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Writes the grid to Item_Master.xls in the application base directory through Excel
    ''' automation, replacing any existing file. Row 1 holds the headers, and grid row r goes to
    ''' sheet row r + 2. Errors are shown as a plain message box.
    ''' </summary>
    Private Sub Export_Data_To_Excel()
        Dim Myfile As String
        Dim SelectedPath As String
        Try
            SelectedPath = System.AppDomain.CurrentDomain.BaseDirectory
            Myfile = SelectedPath & "Item_Master" & ".xls"
            ' The old file is deleted first, so SaveAs does not run into an existing file.
            If System.IO.File.Exists(Myfile) = True Then System.IO.File.Delete(Myfile)
            Dim xlApp As New Microsoft.Office.Interop.Excel.ApplicationClass()
            xlApp.DisplayAlerts = False
            Dim xlBook = xlApp.Workbooks.Add()
            Dim xlSheet1 As Microsoft.Office.Interop.Excel.Worksheet
            xlSheet1 = xlBook.Worksheets(1)
            ' The workbook is saved under the target name straight away, so the later Save writes
            ' to that file.
            xlBook.SaveAs(Myfile, FileFormat:=56)
            With xlSheet1
                For Each dgvCol As DataGridViewColumn In dgv.Columns
                    .Cells(1, dgvCol.Index + 1) = dgvCol.HeaderText
                Next
                ' Maximum is the grid row count, and the value runs from 0 to that count minus 1.
                Prog.Maximum = dgv.Rows.Count
                Prog.Visible = True
                For RowItm = 0 To dgv.RowCount - 1
                    For ColItm = 0 To dgv.ColumnCount - 1
                        ' Setting the text format before the value is assigned keeps codes as
                        ' typed. For example, an item id of 00123 stays 00123 instead of becoming
                        ' 123.
                        .Cells(RowItm + 2, ColItm + 1).NumberFormat = "@"
                        .Cells(RowItm + 2, ColItm + 1) = dgv.Item(ColItm, RowItm).Value.ToString
                    Next
                    ' The progress value is the zero-based row index, so the bar never quite
                    ' reaches Maximum.
                    Prog.Value = RowItm

                Next
                With xlSheet1
                    ' Cells with a single index counts along row 1, so this makes the first seven
                    ' header cells bold.
                    For ColItm2 = 1 To 7
                        .Cells(ColItm2).font.bold = True
                    Next
                End With
            End With
            Prog.Visible = False
            ' The workbook is saved and closed before Quit, with alerts still off, so Excel does
            ' not prompt.
            xlBook.Save()
            xlBook.Close()
            xlApp.DisplayAlerts = True
            xlApp.Visible = False
            xlApp.Quit()
            xlSheet1 = Nothing
            xlBook = Nothing
            xlApp = Nothing
            Myfile = ""
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        MsgBox("Data Exported Successfully")
    End Sub
    ''' <summary>
    ''' Reads Item_Master.xls from the assembly directory into a fresh Tmp_Item_Master table. Sheet
    ''' columns 1, 3, 7 and 8 hold item code, name, HSN code and the tax percentage, which match the
    ''' export's item_code, item_name, HSN_CODE and GST_PERC columns. For each row whose percentage
    ''' matches a Mast_Tax row of Tax_Type 3, it sets the item's sale and purchase tax codes and its
    ''' HSN code.
    ''' </summary>
    Private Sub Import_Item_Master()
        Dim Screen_Dv As New DataView
        Dim SalVersion As String
        Try
            SalVersion = Con.GetValue("Select Ver_cur from info_Version")
            ' Ver_cur is compared as a version number with the minimum version.
            If Version.Parse(SalVersion) >= Version.Parse("9.0.1.4") Then
                Dim SelectedPath = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
                Dim Myfile As String = SelectedPath & "\Item_Master.xls"
                ' Excel is late bound here, so its members are resolved only at run time.
                Dim Excl_App As Object = CreateObject("Excel.Application")
                Dim Excl_WK As Object = Excl_App.WorkBooks.open(Myfile)
                ' The sheet is looked up by the name "sheet1".
                Dim Excl_WKS As Object = Excl_WK.WorkSheets("sheet1")
                Dim ik As Object
                ' Tmp_Item_Master is dropped if it exists and then recreated below.
                Con.Execute("IF EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[Tmp_Item_Master]') AND type in (N'U')) Drop Table Tmp_Item_Master")
                ' WHERE 1=-1 matches no row, so SELECT INTO creates the four columns from
                ' Mast_Item with no data.
                Con.Execute("Select Item_Code,Item_Name,isnull(Item_Gst_Hsn,0) as Item_Gst_Hsn,isnull(Item_sal_Taxcode,0) as Item_sal_Taxcode into Tmp_Item_Master From Mast_Item where 1=-1")
                Prog.Visible = True
                ' UsedRange includes the header row. A sheet with a header and 50 items gives ik
                ' values 1 to 50, reading sheet rows 2 to 51.
                Prog.Maximum = Excl_WKS.UsedRange.Rows.Count - 1
                For ik = 1 To Excl_WKS.UsedRange.Rows.Count - 1
                    Sql = "Insert into Tmp_Item_Master Values ("
                    ' Val of an empty cell gives 0 for the item code.
                    Sql = Sql & " " & Val(Excl_WKS.Cells(1 + ik, 1).value & "") & ""
                    Sql = Sql & ",'" & Replace(Excl_WKS.Cells(1 + ik, 3).value & "", "'", "''") & "'"
                    ' CInt of an empty cell gives 0, while non-numeric HSN text throws and ends
                    ' the import in the Catch.
                    Sql = Sql & "," & CInt(Excl_WKS.Cells(1 + ik, 7).value) & ""
                    Sql = Sql & ",'" & Replace(Excl_WKS.Cells(1 + ik, 8).value & "", "'", "''") & "') "
                    Con.Execute(Sql)
                    Prog.Value = ik
                Next
                ' The inner join keeps only items whose percentage equals a Tax_perc of Tax_Type
                ' 3. Other items are left unchanged.
                Sql = " Select Item_code,Item_Name,isnull(Item_Gst_Hsn,'') HSn_Code,Isnull(Tax_Code,'') Tax_Code From Tmp_ITem_Master"
                Sql = Sql & " inner join mast_tax on Tax_perc=ITem_Sal_Taxcode"
                Sql = Sql & " Where Tax_Type=3"
                Con.Remove_DataTable("Tmp_Item_Hsn")
                Con.Fill_DataSet(Sql, "Tmp_Item_Hsn")
                Screen_Dv = New DataView(Con.Con_DataSet.Tables("Tmp_Item_Hsn"), "", "", DataViewRowState.CurrentRows)
                ' When no row matches, nothing is updated and no message is shown.
                If Screen_Dv.Count = 0 Then Exit Sub
                If Screen_Dv.Count > 0 Then
                    ' Only the Mast_Item updates share this transaction. The table rebuild and
                    ' inserts above have already run on their own.
                    Con.BeginTransaction()
                    For RowIdx = 0 To Screen_Dv.Count - 1
                        Sql = "Update Mast_Item Set Item_Sal_Taxcode=" & Val(Screen_Dv(RowIdx)("Tax_Code")) & ""
                        Sql = Sql & ",Item_Pur_Taxcode=" & Val(Screen_Dv(RowIdx)("Tax_Code"))
                        Sql = Sql & ",ITem_Gst_Hsn='" & Replace(Screen_Dv(RowIdx)("Hsn_Code") & "", "'", "''") & "'"
                        Sql = Sql & " Where Item_code=" & Val(Screen_Dv(RowIdx)("Item_Code"))
                        Con.Execute(Sql)
                    Next
                    Con.CommitTransaction()
                End If
                ' The progress bar is hidden and Excel closed only after the commit.
                Prog.Visible = False
                Excl_App.Visible = False
                Excl_App.Quit()

                Excl_WKS = Nothing
                Excl_WK = Nothing
                Excl_App = Nothing
                MsgBox("Data Imported Sucessfully", MsgBoxStyle.Information, "Data Importing")
            Else
                MsgBox("Software Current Version Must Be Greater Than Or Equal to 9.0.1.4", MsgBoxStyle.Information)
            End If
        Catch ex As Exception
            ' The error is shown, then Con is rolled back and closed whatever step failed.
            MsgBox(ex.Message)
            Con.RollBack()
            Con.Close()
        End Try


    End Sub
End Class
