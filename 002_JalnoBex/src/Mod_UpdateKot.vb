' Rebuilds a restaurant ticket (KOT) for one table and steward in grid and label controls created
' in code, then validates it and saves it to the database in a single transaction. UpdateData is
' the entry point: Initiate resets the shared module state, then session and job-id checks run.
' Saved lines of an existing bill are reloaded from the database and merged with the incoming
' rows, and any extra rows are appended as new items. CalcTotal then recomputes the totals,
' UpdateData_Sales writes the head and detail rows and advances the reference counters, and
' Close_JobId runs last. Every helper reads and writes the same module-level fields, so calls must
' follow that order.
Option Strict Off
Imports System.Windows.Forms
Imports JalnoBex.ClsTransaction

Module Mod_UpdateKot

#Region "Variable_Declaration"
    Dim Prop_TenderType As String
    Dim Prop_Split_Count As Integer
    ''' <summary>
    ''' Prop_Transaction selects which configuration set Set_Configure_Value reads. Prop_Tran_Type
    ''' is handed to the item grid, the temp-data directory setup and Calc_Total.
    ''' </summary>
    Dim Prop_Transaction As Transaction = Transaction.Nt_Restaurant
    Dim Prop_Tran_Type As Transaction = Transaction.nt_sales
    Dim Prop_From_Tran_Type As ClsTransaction.FromTransaction = ClsTransaction.FromTransaction.Nt_None
    ''' <summary>
    ''' Initiate filters this view to the requested table. Later code reads its row 0 without
    ''' checking the count, so the table code must exist in Mast_Table.
    ''' </summary>
    Dim Prop_Table_Dv As New DataView
    Dim Prop_InvoiceTypeCode As Integer = 1
    Dim Prop_BookTypeCode As Integer = 1

    ''' <summary>
    ''' Company and location codes are passed to both the head insert and every detail insert.
    ''' </summary>
    Dim Prop_Multiple_Company_Code As Integer = 1
    Dim Prop_Multiple_Location_Code As Integer = 1
    ''' <summary>
    ''' Zero means a new ticket. Any other value is the bill number of a saved ticket being edited.
    ''' Initiate sets it on every call.
    ''' </summary>
    Dim Prop_Bill_No As Long = 0
    ''' <summary>
    ''' Value 1 puts the service-charge percentage into total cell (1,77). Values 2 or 3 put the
    ''' delivery-charge percentage there. It is also passed to Insert_Sales_Head.
    ''' </summary>
    Dim Prop_Order_Type As Integer = 1
    ''' <summary>
    ''' When this is zero and Prop_Cash_Disc_Amt is not, Call_RoundOff_Cash_Discount_Amt pushes
    ''' discount differences onto the first item row.
    ''' </summary>
    Dim Prop_Cash_Disc_Perc As Double
    ''' <summary>
    ''' These amounts are refreshed from total cells 44, 58 and 78 at the end of every CalcTotal
    ''' call.
    ''' </summary>
    Dim Prop_Cash_Disc_Amt As Double
    Dim Prop_SrvTax_Perc As Double
    Dim Prop_SrvTax_Amt As Double
    Dim Prop_SrvChrg_Perc As Double
    Dim Prop_SrvChrg_Amt As Double
    ''' <summary>
    ''' If the steward is not found, employee code 0 is written into the head.
    ''' </summary>
    Dim Prop_Steward_Dv As New DataView
    Dim Prop_Is_EditBill As Boolean = False
    ''' <summary>
    ''' Used by Validate_Sales to read the last transaction date, and passed to the edit/cancel
    ''' routine.
    ''' </summary>
    Dim Prop_Voucher_Code As Integer
    Dim Prop_Ticket_No As Long
    ''' <summary>
    ''' Original time of a saved ticket. It replaces the current server time in cell (1,112) when
    ''' editing.
    ''' </summary>
    Dim Prop_Bill_time As Date
    Dim Prop_Ticket_Paym_Result As String
    Dim Prop_Is_Bill As Boolean
    Private Prop_With_KOT As Integer

    ''' <summary>
    ''' Defaults used only until Set_Configure_Value overwrites them with configuration indices 1 to
    ''' 10.
    ''' </summary>
    Dim Cfg_Confirm_Print As Boolean = False
    Dim Cfg_Kot_Print As Integer = 1
    Dim Cfg_Cat_Column_Count As Integer = 1
    Dim Cfg_Cat_Row_Count As Integer = 8
    Dim Cfg_Prod_Column_Count As Integer = 3
    Dim Cfg_Prod_Row_Count As Integer = 5
    Dim Cfg_WithKOT As Integer = 1
    Dim Cfg_Multiple_Kitchen As Integer = 0
    Dim Cfg_Multiple_Token As Integer = 0
    Dim Cfg_Print_Inter_Group_Total As Integer = 0

    ''' <summary>
    ''' Passed to Check_Temp_Data_XML_Dir for the table, steward and device, then to Calc_Total on
    ''' every recalculation.
    ''' </summary>
    Private XmlDir As String
    Private XmlFileName As String
    Dim Tmp_Tran_Table_Name As String = String.Empty

    ''' <summary>
    ''' Empty for a new ticket, "Edit" when a saved bill is reloaded. It drives numbering, the date
    ''' check and Recall_TmpData.
    ''' </summary>
    Dim ActionType As String = ""
    ''' <summary>
    ''' Formula ids passed to Fill_Item_Grid_Value for each row NewRow adds.
    ''' </summary>
    Dim Formul_Id_Incl As Integer = 19
    Dim Formul_Id_Excl As Integer = 20

    ''' <summary>
    ''' These controls are never shown by this code. They carry the ticket note, status, order
    ''' number, bill date, item lines and totals between the steps of UpdateData.
    ''' </summary>
    Dim Sales_Tran As New Cls_Tran_Sales
    Dim Bot_Txt_Note As New Label
    Dim Top_Txt_Status As New Label
    Dim Top_lbl_OrdNo As New Label
    Dim DtpBillDt As New DateTimePicker
    Dim Bp_Item As New Bp_DataGridView
    Dim Bp_InvTotal As New Bp_dataGridViewTotal
    Dim Batch_Tran As New Cls_Tran_Batch

    Dim Cls_WebService_Notify As New Cls_WebService_Notification
#End Region

#Region "Functions"

    ''' <summary>
    ''' Reads ten settings for Prop_Transaction by index, plus the service and delivery charge
    ''' percentages from set 108. Val turns blank or missing text into 0, so an absent setting
    ''' becomes 0 or False. It must run before UpdateData copies the charge percentages into the
    ''' totals grid.
    ''' </summary>
    Private Sub Set_Configure_Value()
        Cfg_Confirm_Print = CBool(Val(Get_Config_Value(Prop_Transaction, 1)))
        Cfg_Kot_Print = Val(Get_Config_Value(Prop_Transaction, 2))
        Cfg_Cat_Column_Count = Val(Get_Config_Value(Prop_Transaction, 3))
        Cfg_Cat_Row_Count = Val(Get_Config_Value(Prop_Transaction, 4))
        Cfg_Prod_Column_Count = Val(Get_Config_Value(Prop_Transaction, 5))
        Cfg_Prod_Row_Count = Val(Get_Config_Value(Prop_Transaction, 6))
        Cfg_WithKOT = Val(Get_Config_Value(Prop_Transaction, 7))
        Cfg_Multiple_Kitchen = Val(Get_Config_Value(Prop_Transaction, 8))
        Cfg_Multiple_Token = Val(Get_Config_Value(Prop_Transaction, 9))
        Cfg_Print_Inter_Group_Total = Val(Get_Config_Value(Prop_Transaction, 10))

        Cfg_Service_Charge_Perc = Val(Get_Config_Value(108, 11))
        Cfg_Delivery_Charge_Perc = Val(Get_Config_Value(108, 12))
    End Sub
    ''' <summary>
    ''' Returns an empty string when the ticket may be saved, otherwise the first failing rule's
    ''' message. Any exception raised while checking is returned as its message, so the caller
    ''' treats it as a validation failure.
    ''' </summary>
    Private Function Validate_Sales() As String
        Dim Dv As New DataView
        Dim Customer_Last_Tran_Date As DateTime

        Try


            ' A blank name in the first line is taken to mean the whole ticket is empty.
            If Trim(Bp_Item("Name", 0).Value) = String.Empty Then
                Validate_Sales = "Empty data cannot be saved"
                Exit Try
            End If

            'This below code find Last transaction date and if the given date is
            'less than last transaction then not allowed to proceed further
            If ActionType.ToUpper = String.Empty Then
                ' Only new tickets are checked. The bill date was set from the open session, so a
                ' session dated before the last recorded transaction date is rejected.
                Customer_Last_Tran_Date = CDate(Con.GetValue("Select Tran_Ref_Date from tran_ref_number where Tran_Ref_Id = " & Val(Prop_Voucher_Code)))
                If Customer_Last_Tran_Date > DtpBillDt.Value Then
                    Validate_Sales = "Please check your BILL Date" & vbLf & "Your last BILL date is " & Format(Customer_Last_Tran_Date, "dd/MM/yyyy") & ", BILL date cannot be less than last transaction date"
                    Exit Try
                End If
            End If
            ' When editing, the absence of any Tran_Ticket_Head row for the bill means it has
            ' already been settled.
            If Val(Top_lbl_OrdNo.Tag) <> 0 AndAlso Val(Con.GetValue("Select Count(*) from Tran_Ticket_Head where Bill_No = " & Val(Top_lbl_OrdNo.Tag)) & "") = 0 Then
                Validate_Sales = "Bill settled for this ticket" & vbLf & "Please click exit and continue ..."
                Exit Try
            End If

            With Bp_InvTotal
                ' Cell (1,91) holds the value CalcTotal rounds. A negative result blocks saving.
                If Val(.Item(1, 91).Value) < 0 Then
                    Validate_Sales = "Bill cannot be saved with negative amount"
                    Exit Try
                End If
            End With

            With Bp_Item
                ' Scanning stops at the first row lacking an Sno or Code, the same stopping rule
                ' the detail insert loop uses. Rows with a return quantity skip the remaining
                ' checks.
                For I As Integer = 0 To .RowCount - 1
                    If Val(.Item("Sno", I).Value) <> 0 And Val(.Item("Code", I).Value) <> 0 Then
                        If Val(.Item("Return_Qty", I).Value) <> 0 Then
                            Continue For
                        End If
                        If Val(.Item("Code", I).Value) <> 0 And Val(.Item("Qty", I).Value) = 0 And Val(.Item("FreeQty", I).Value) = 0 And Val(.Item("Return_Qty", I).Value) = 0 Then
                            Validate_Sales = "Item quantity cannot be empty"
                            Exit Try
                        End If
                        If Val(.Item("Code", I).Value) = 0 And Val(.Item("Qty", I).Value) <> 0 Then
                            Validate_Sales = "Item Code cannot be empty"
                            Exit Try
                        End If
                        If Val(.Item("Code", I).Value) = 0 And Trim(.Item("Name", I).Value) <> String.Empty Then
                            Validate_Sales = "Item Code cannot be empty"
                            Exit Try
                        End If
                        If Val(.Item("Code", I).Value) > 0 And Trim(.Item("Name", I).Value) = String.Empty Then
                            Validate_Sales = "Item cannot be empty"
                            Exit Try
                        End If
                        If Val(.Item("Rate", I).Value) = 0 Then
                            Validate_Sales = "Rate cannot be empty"
                            Exit Try
                        End If
                        If Val(.Item("Selling", I).Value) = 0 Then
                            Validate_Sales = "Selling price cannot be empty"
                            Exit Try
                        End If
                    Else
                        Exit For
                    End If
                Next
            End With
            Validate_Sales = ""
        Catch Ex As Exception
            Validate_Sales = Ex.Message
        Finally

        End Try

    End Function
    ''' <summary>
    ''' Wraps UpdateEditData_Bill_Cancel and turns its message or exception into a returned string.
    ''' UpdateData_Sales calls it inside the open transaction, before the head is reinserted, so a
    ''' later failure rolls it back too.
    ''' </summary>
    Private Function UpdateEditData(ByVal ActionType As String) As String
        Dim Dv As New DataView
        Dim ErrorMsg As String = String.Empty
        Try
            ErrorMsg = UpdateEditData_Bill_Cancel(ActionType, Val(Prop_Bill_No), Prop_Voucher_Code, Prop_Tran_Type, Batch_Tran, Prop_Is_EditBill)
            If ErrorMsg <> String.Empty Then Throw New Exception(ErrorMsg)
            UpdateEditData = String.Empty
        Catch ex As Exception
            UpdateEditData = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Resets all per-request state, so each UpdateData call starts from a clean grid whatever the
    ''' previous call left behind. Formula and configuration loading come first because the grid and
    ''' total setup below depend on them.
    ''' </summary>
    Private Sub Initiate(ByVal Stew_Code As Long, ByVal Table_Code As Long, ByVal Bill_No As Long, ByVal Imei As String)
        Call Assign_Formula_Content()
        Call Set_Configure_Value()

        Prop_Bill_No = Bill_No

        Top_lbl_OrdNo.Tag = "" 'Clear Ticket No
        Top_Txt_Status.Tag = "" ' ClearTicket Status
        Bot_Txt_Note.Text = "" ' Clear ticket note

        Call CreateItemTable()
        Call CreateTableTable()
        Call CreateStewardTable()


        ' The transaction type is assigned while at least one row exists, then every row is
        ' removed. NewRow therefore appends at index 0, keeping grid row M aligned with loop index
        ' M in UpdateData.
        With Bp_Item
            .Name = "Bp_Item"
            If .RowCount = 0 Then .RowCount = 1
            .Transaction_type = Prop_Tran_Type
            .RowCount = 0
        End With


        With Bp_InvTotal
            .Name = "Bp_InvTotal"
            ' Column 1 holds values at fixed row indices, used up to 112 in this module, so the
            ' grid needs at least that many rows.
            .RowCount = 115
            .ColumnCount = 2
        End With

        Call Check_Temp_Data_XML_Dir(XmlDir, XmlFileName, Prop_Tran_Type, Table_Code, Stew_Code, Imei)
        Tmp_Tran_Table_Name = "Sales_Tran_Process"
        ' "where 1=-1" matches no rows, so this loads only the column layout of Mast_Tran_Process
        ' under the name later passed to Calc_Total.
        Con.Fill_DataSet("Select * from Mast_Tran_Process where 1=-1", Tmp_Tran_Table_Name, False)


        Prop_Table_Dv = New DataView(Con_DataSet.Tables("Mast_Table"), "Table_No = " & Table_Code, "", DataViewRowState.CurrentRows)
        Prop_Steward_Dv = New DataView(Con_DataSet.Tables("Mast_Steward"), "Stew_Code = " & Stew_Code, "", DataViewRowState.CurrentRows)

    End Sub
    ''' <summary>
    ''' Dt rows supply billsno, itemcode, qty, retqty, retqtystatus, ordertime, isvoid, selling and
    ''' itemnote. For an edit, each saved line is matched by billsno, and rows beyond the saved line
    ''' count become new items. Returns an empty string on success, otherwise text prefixed with
    ''' RunTimeErrorMsg. Any failure before UpdateData_Sales leaves the database untouched.
    ''' </summary>
    Function UpdateData(ByVal Stew_Code As Long, ByVal Table_Code As Long, ByVal Bill_No As Long, ByVal Bill_Note As String, ByVal Imei As String, ByVal JobId As String, ByVal Dt As DataTable) As String

        Dim Tran_Ticket_head_tbl As String = "Tran_Ticket_Head"
        Dim Tran_Ticket_Dtl_tbl As String = "Tran_Ticket_Dtl"
        Dim Tran_Ticket_Head_Note_tbl As String = "Tran_Ticket_Head_Note"
        Dim Tran_Ticket_Dtl_Note_tbl As String = "Tran_Ticket_Dtl_Note"

        Dim Tmp_Sno As Integer

        Dim temp_JobId As String = ""
        ' All four views start over Dt. Three of them are replaced below depending on the new or
        ' edit path.
        Dim Item_head_Dv As New DataView(Dt, "", "", DataViewRowState.CurrentRows)
        Dim Item_Master_Dv As New DataView(Dt, "", "", DataViewRowState.CurrentRows)
        Dim Tran_Ticket_Head_dv As New DataView(Dt, "", "", DataViewRowState.CurrentRows) ' Previous Saved
        Dim chk_session_existence_dv As New DataView(Dt, "", "", DataViewRowState.CurrentRows) ' Session Existence

        Try
            Call Initiate(Stew_Code, Table_Code, Bill_No, Imei)

            Bot_Txt_Note.Text = Bill_Note

            ' An empty result means no open session. Otherwise the first session's date becomes
            ' the bill date checked later by Validate_Sales.
            chk_session_existence_dv = Check_Session_Exist()

            If chk_session_existence_dv.Count = 0 Then
                UpdateData = RunTimeErrorMsg + "<COLOR=RED><SIZE=16><B>Ticket/Billing cannot be possible for the closed session</B></SIZE></COLOR>/n/n/nPlease re-start the session to proceed ..."
                Exit Function
            Else
                DtpBillDt.Value = chk_session_existence_dv.Item(0)("Sess_Date")
            End If

            'Check Job Id
            temp_JobId = Check_JobId(Imei, JobId, Transaction.Nt_None)
            ' Any message from the job check aborts before anything is written. Close_JobId is
            ' reached only after a successful save.
            If temp_JobId <> "" Then
                UpdateData = RunTimeErrorMsg + temp_JobId
                Exit Function
            End If


            If Prop_Bill_No = 0 Then
                ActionType = ""
                Item_Master_Dv = New DataView(Con.Con_DataSet.Tables("Item_Master"), "", "", DataViewRowState.CurrentRows)
                ' An empty view makes the saved-line loop below do nothing, so every Dt row is
                ' added as a new item.
                Tran_Ticket_Head_dv = New DataView
            Else
                ActionType = "Edit"
                ' Returns the saved lines of the bill. Having none means the bill number is
                ' unknown.
                Tran_Ticket_Head_dv = Fill_Bill_Data_KOT(Tran_Ticket_head_tbl, Tran_Ticket_Dtl_tbl, Tran_Ticket_Head_Note_tbl, Tran_Ticket_Dtl_Note_tbl, Prop_Bill_No)
                If Tran_Ticket_Head_dv.Count = 0 Then
                    UpdateData = RunTimeErrorMsg + "Data not found in previous order list : " & Prop_Bill_No
                    Exit Function
                End If
            End If


            With Bp_InvTotal
                ' Cell 57 takes the table's service tax value. Cell 77 is reset, then filled by
                ' order type: with order type 1 it receives Cfg_Service_Charge_Perc.
                Bp_InvTotal(1, 57).Value = Val(Prop_Table_Dv.Item(0)("Table_ServiceTax") & "")
                Bp_InvTotal(1, 77).Value = 0
                If Prop_Order_Type = 1 Then
                    Bp_InvTotal(1, 77).Value = Cfg_Service_Charge_Perc
                ElseIf Prop_Order_Type = 2 Or Prop_Order_Type = 3 Then
                    Bp_InvTotal(1, 77).Value = Cfg_Delivery_Charge_Perc
                End If
            End With

            With Bp_Item
                ' For saved line M, the Dt row whose billsno equals that line's Bill_Sno supplies
                ' order time, void flag, quantities and fallback prices. A saved line with no
                ' matching Dt row aborts the whole update.
                For M As Integer = 0 To Tran_Ticket_Head_dv.Count - 1
                    Tmp_Sno = 0
                    Tmp_Sno = Tran_Ticket_Head_dv.Item(M)!Bill_Sno & ""

                    Item_head_Dv.RowFilter = "billsno=" & Val(Tmp_Sno)
                    If Item_head_Dv.Count = 0 Then
                        UpdateData = RunTimeErrorMsg + "Sno " & Tmp_Sno & " not found in previous order list"
                        Exit Function
                    End If

                    ' Each line's own saved order number is passed as RefNo, so reloaded lines count
                    ' as submitted and skip per-row totalling.
                    'New Row 
                    NewRow(New DataView(Tran_Ticket_Head_dv.Table, "Item_Code = " & Val(Tran_Ticket_Head_dv.Item(M)!Bill_Item_Code & ""), "", DataViewRowState.CurrentRows), Val(Tran_Ticket_Head_dv.Item(M)!Bill_Ord_No & ""))


                    ' Pkd_Date carries the order time, and its Tag carries the void flag.
                    ' Return_Qty's Tag carries the return status.
                    .Item("Pkd_Date", M).Value = Item_head_Dv.Item(0)!ordertime
                    .Item("Pkd_Date", M).Tag = Val(Item_head_Dv.Item(0)!isvoid & "")


                    .Item("Qty", M).Value = Val(Item_head_Dv.Item(0)!qty & "")
                    .Item("Return_Qty", M).Value = Val(Item_head_Dv.Item(0)!retqty & "")
                    .Item("Return_Qty", M).Tag = Val(Item_head_Dv.Item(0)!retqtystatus & "")

                    ' Dt's selling price is used only when the item data loaded by NewRow left the
                    ' price at zero.
                    If Val(.Item("Rate", M).Value) = 0 Then .Item("Rate", M).Value = Val(Item_head_Dv.Item(0)!selling & "")
                    If Val(.Item("Selling", M).Value) = 0 Then .Item("Selling", M).Value = Val(Item_head_Dv.Item(0)!selling & "")

                    ' Discount, tax and cash-discount values come from the saved bill, not from
                    ' Dt.
                    .Item("Item_Discount_Perc_1", M).Value = Format(Val(Tran_Ticket_Head_dv.Item(M)!Bill_Item_Disc_Perc & ""), "#0.0000")
                    .Item("Item_Discount_Amt_1", M).Value = Format(Val(Tran_Ticket_Head_dv.Item(M)!Bill_Item_Disc_Amt & ""), Format_AmtWithPaise)
                    .Item("Tax_Perc", M).Value = Format(Val(Tran_Ticket_Head_dv.Item(M)!Bill_Vat_Perc & ""), "#0.00")
                    .Item("Tax_Amt", M).Value = Format(Val(Tran_Ticket_Head_dv.Item(M)!Bill_Vat_Amt & ""), Format_AmtWithPaise)

                    .Item("Cash_Discount_Amt_1", M).Value = Format(Val(Tran_Ticket_Head_dv.Item(M)!Bill_Cash_Disc1_Amt & ""), Format_AmtWithPaise)

                    .Item("Cust_Offer_Name", M).Tag = Trim(Tran_Ticket_Head_dv.Item(M)!Bill_Note & "")
                    .Item("Old_Details", M).Value = "<<Old Details>>"

                Next


                ' The label shows "#" plus the saved reference number, and its Tag holds the bill
                ' number. UpdateData_Sales reads both back. A printed bill switches the status Tag
                ' to "1", which goes into the head insert.
                If Prop_Bill_No > 0 Then
                    Top_lbl_OrdNo.Text = "#" & Val(Tran_Ticket_Head_dv.Item(0)!Bill_Ref_No & "")
                    Top_lbl_OrdNo.Tag = Prop_Bill_No
                    Prop_Ticket_No = Val(Top_lbl_OrdNo.Tag)
                    Top_Txt_Status.Text = "Submitted"
                    If Val(Tran_Ticket_Head_dv.Item(0)!Bill_Is_Printed & "") = 1 Then Call Show_Ticket_Lock_Status(True)

                    Prop_Bill_time = Tran_Ticket_Head_dv.Item(0)!Bill_Time
                End If
                ' Clearing the filter makes the view list every Dt row again, in its original
                ' order.
                Item_head_Dv.RowFilter = ""
                'Additional New Item
                If Item_head_Dv.Count > Tran_Ticket_Head_dv.Count Then
                    Item_Master_Dv = New DataView(Con.Con_DataSet.Tables("Item_Master"), "", "", DataViewRowState.CurrentRows)
                End If

                For M As Integer = Tran_Ticket_Head_dv.Count To Item_head_Dv.Count - 1
                    Dim Item_Code As Integer = 0
                    ' The item code must exist in Item_Master, because NewRow reads row 0 of the
                    ' filtered view and fails otherwise.
                    Tran_Ticket_Head_dv = New DataView(Item_Master_Dv.Table, "Item_Code = " & Val(Item_head_Dv.Item(M)!itemcode & ""), "", DataViewRowState.CurrentRows)
                    ' RefNo 0 marks the line as new. NewRow then totals it immediately, and
                    ' UpdateData_Sales assigns it the KOT token.
                    temp_JobId = NewRow(New DataView(Tran_Ticket_Head_dv.Table, "Item_Code = " & Val(Item_head_Dv.Item(M)!itemcode & ""), "", DataViewRowState.CurrentRows), 0)

                    If temp_JobId <> "" Then
                        UpdateData = RunTimeErrorMsg + temp_JobId
                        Exit Function
                    End If

                    .Item("Pkd_Date", M).Value = Item_head_Dv.Item(M)!ordertime
                    .Item("Pkd_Date", M).Tag = Val(Item_head_Dv.Item(M)!isvoid & "")
                    .Item("Qty", M).Value = Val(Item_head_Dv.Item(M)!qty & "")
                    .Item("Return_Qty", M).Value = Val(Item_head_Dv.Item(M)!retqty & "")
                    .Item("Return_Qty", M).Tag = Val(Item_head_Dv.Item(M)!retqtystatus & "")

                    If Val(.Item("Rate", M).Value) = 0 Then .Item("Rate", M).Value = Val(Item_head_Dv.Item(M)!selling & "")
                    If Val(.Item("Selling", M).Value) = 0 Then .Item("Selling", M).Value = Val(Item_head_Dv.Item(M)!selling & "")

                    .Item("Cust_Offer_Name", M).Tag = Trim(Item_head_Dv.Item(M)!itemnote & "")

                Next
            End With


            ' Full recalculation over every row, including header values, after all lines and
            ' quantities are in place.
            CalcTotal(Bp_Item, Bp_Item.Get_Column_Index("Qty"), 0, "", Bp_InvTotal, True, True, 2, False)

            Bp_Item.Fill_Audit_Data(-1)

            ' Validation and the database write both happen here. Its message aborts before the
            ' job is closed.
            temp_JobId = UpdateData_Sales()
            If temp_JobId <> "" Then
                UpdateData = RunTimeErrorMsg + temp_JobId
                Exit Function
            End If

            'Close JobId
            temp_JobId = Close_JobId(Imei, JobId)
            If temp_JobId <> "" Then
                UpdateData = RunTimeErrorMsg + temp_JobId
                Exit Function
            End If

        Catch Ex As Exception
            ' The bill number is appended so the failing request can be identified from the
            ' message.
            UpdateData = RunTimeErrorMsg + Ex.Message + " - " & Bill_No
            Exit Function
        End Try

        ' On this path temp_JobId holds Close_JobId's empty result.
        UpdateData = temp_JobId

    End Function

    ''' <summary>
    ''' Validates the grid, stamps header cells, then writes everything inside one transaction. The
    ''' order is: cancel or edit the old data, insert the head, insert the details, queue the
    ''' notification, then store the counters. Returns an empty string on success. On an exception
    ''' the transaction is rolled back and a message is returned.
    ''' </summary>
    Private Function UpdateData_Sales() As String

        Dim VoucherCode As Long
        Dim VoucherRefCode As Long
        Dim BillNo As Long
        Dim Bill_Ref_No As Long
        Dim Kot_Token_No As Long
        Dim Sequential_Bill_No As Long
        Dim Emp_Code As Long
        Dim Tmp_Ref_Order_Status As String = ""
        Dim Row As Integer
        Dim ErrorMsg As String

        Try
            ErrorMsg = Validate_Sales()
            If ErrorMsg <> "" Then
                UpdateData_Sales = ErrorMsg
                Exit Function
            End If

            Bp_InvTotal(1, 98).Value = Till_Name
            Bp_InvTotal(1, 110).Value = "POS"
            ' A new ticket gets the current server time. An edited one keeps its original bill
            ' time.
            Bp_InvTotal(1, 112).Value = GetSqlDateTime()
            If Prop_Bill_No > 0 Then Bp_InvTotal(1, 112).Value = Prop_Bill_time
            If ActionType.ToUpper = "" Then Bp_InvTotal(1, 111).Value = Sequential_Bill_No

            ' The session is checked again just before writing, since it may have closed after
            ' UpdateData's first check.
            If Check_Session_Exist().Count = 0 Then
                UpdateData_Sales = "Ticket/Billing cannot be possible for the closed session, Please re-open the session to proceed ..."
                Exit Function
            End If

            Con.Open()
            Con.BeginTransaction()

            ' The largest void counter on the bill plus one. An empty result becomes 0 via Val, so
            ' new tickets use 1. Example: existing lines with counters 1 and 2 give 3 for this
            ' save.
            Dim Bill_Void_No As Integer = Val(Con.GetValue("Select max(Bill_Is_Void) from Tran_Ticket_Dtl where Bill_No = " & Prop_Bill_No) & "") + 1

            If Prop_Bill_No <> 0 Then
                ErrorMsg = UpdateEditData(ActionType)
                If ErrorMsg <> String.Empty Then Throw New Exception("EditData : " & ErrorMsg)
            End If

            ' UpdateData sets ActionType only to "" or "Edit", so this branch runs on every save.
            If ActionType = "" Or ActionType.ToUpper = "Edit".ToUpper Then
                If ActionType = "" Then
                    ' Numbers are read here but written back with Set_RefNum only after all
                    ' inserts succeed.
                    BillNo = Get_RefNum("Ticket Number", True)
                    Bill_Ref_No = Get_RefNum("TicketRef Number", True)
                End If

                If Prop_Bill_No = 0 Then
                    Top_lbl_OrdNo.Text = Val(Bill_Ref_No)
                    Top_lbl_OrdNo.Tag = Val(BillNo)
                    Prop_Ticket_No = Val(Top_lbl_OrdNo.Tag)
                Else
                    ' When editing, the numbers are recovered from the order label set by
                    ' UpdateData, with the "#" prefix stripped.
                    Bill_Ref_No = Val(Top_lbl_OrdNo.Text.Replace("#", ""))
                    BillNo = Top_lbl_OrdNo.Tag
                End If

                Emp_Code = 0
                If Prop_Steward_Dv.Count > 0 Then Emp_Code = Val(Prop_Steward_Dv.Item(0)("Stew_Code") & "")

                ErrorMsg = Insert_Sales_Head(Sales_Tran, Bp_InvTotal, VoucherCode, 0, VoucherRefCode, BillNo, Bill_Ref_No, _
                                             Prop_Multiple_Company_Code, Prop_Multiple_Location_Code, 1, Prop_BookTypeCode, Prop_InvoiceTypeCode, _
                                             Mod_EnumTypes.Enum_Purchase_Type.PT_Local, DtpBillDt.Value, Val(Prop_Table_Dv.Item(0)("Bill_Cust_Code") & ""), _
                                             Bot_Txt_Note.Text & "", Prop_Order_Type, Val(Prop_Table_Dv.Item(0)("Table_No") & ""), Val(Emp_Code), _
                                             Prop_Cash_Disc_Perc, Top_Txt_Status.Tag, True, Prop_Order_Type, Tmp_Ref_Order_Status)
                If ErrorMsg <> String.Empty Then Throw New Exception("Head : " & ErrorMsg)

                Dim Tran_ticket_Dtl_Sno As Integer = 0
                ' Sno is renumbered 1, 2, 3… in grid order over the lines actually written. New
                ' lines that carry a return quantity are left out. The loop stops at the first row
                ' without an Sno or Code.
                For Row = 0 To Bp_Item.RowCount - 1
                    If Val(Bp_Item("Sno", Row).Value) <> 0 And Val(Bp_Item("Code", Row).Value) <> 0 Then
                        If Val(Bp_Item("RefNo", Row).Value) = 0 And Val(Bp_Item("Return_Qty", Row).Value) <> 0 Then
                            Continue For
                        End If

                        Tran_ticket_Dtl_Sno = Tran_ticket_Dtl_Sno + 1
                        Bp_Item("Sno", Row).Value = Tran_ticket_Dtl_Sno

                        ' One KOT token is taken per save, at the first new line, and shared by
                        ' all new lines. Saved lines keep their RefNo. Example: two saved lines
                        ' with RefNo 7 plus three new lines give the three new lines one fresh
                        ' token. With no new lines, no token is taken or stored.
                        If Val(Bp_Item("RefNo", Row).Value) = 0 And Kot_Token_No = 0 Then Kot_Token_No = Get_RefNum("TicketOrder Number", True)
                        If Val(Bp_Item("RefNo", Row).Value) = 0 Then Bp_Item("RefNo", Row).Value = Kot_Token_No

                        ErrorMsg = Insert_Sales_Dtl(Sales_Tran, Bp_Item.Rows(Row), Row, VoucherCode, 0, BillNo, 1, 1, 0, Bill_Void_No, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code, True)
                        If ErrorMsg <> String.Empty Then
                            ' Focus is moved to the failing row before the exception is raised.
                            Bp_Item.CurrentCell = Bp_Item("UD_Id", Row)
                            Throw New Exception("Detail : " & ErrorMsg)
                        End If
                    Else
                        Exit For
                    End If
                Next

                ' Queues a "KOTPRINT" notification for the bill number within the same connection
                ' work.
                ErrorMsg = Insert_WebServ_Notification(Cls_WebService_Notify, BillNo, "KOTPRINT", 0)
                If ErrorMsg <> "" Then
                    UpdateData_Sales = "WEBSer : " & ErrorMsg
                    Exit Function
                End If

                If Kot_Token_No <> 0 Then Set_RefNum("TicketOrder Number", Kot_Token_No)
                If ActionType = "" And Prop_Bill_No = 0 Then
                    Set_RefNum("Ticket Number", BillNo)
                    Set_RefNum("TicketRef Number", Bill_Ref_No)
                End If
            End If

            Con.CommitTransaction()
        Catch ex As Exception
            Con.RollBack()
            Con.Close()
            ' Timeout and lock errors, matched case-insensitively, become a retry message instead
            ' of the raw text.
            If InStr(ex.Message.ToUpper, "Timeout Expired".ToUpper) <> 0 Or InStr(ex.Message.ToUpper, "Lock request time out".ToUpper) <> 0 Then
                UpdateData_Sales = "System resource is busy - Please try again later." & vbCrLf & "Transaction locked by another user. Press enter to continue ..."
                Exit Function
            End If
            UpdateData_Sales = "DataSales ErrCatch : " & ex.Message
            Exit Function
        Finally
            Con.Close()
        End Try

        UpdateData_Sales = ""
    End Function

    ''' <summary>
    ''' Appends one grid row and fills it from row 0 of Item_Dv through Fill_Item_Grid_Value. It
    ''' then sets prices from Item_Selling and Item_Mrp, leaves Qty blank for the caller, and
    ''' records the batch code. Returns an empty string on success or the error text. Bill_Ord_No
    ''' above zero marks a previously submitted line. Zero marks a new line, which is totalled at
    ''' once.
    ''' </summary>
    Private Function NewRow(ByVal Item_Dv As DataView, ByVal Bill_Ord_No As Integer)

        Dim FreeQty As String = ""
        Dim Amount As Double = 0

        Try
            With Bp_Item
                .RowCount = .RowCount + 1
                .CurrentCell = .Item("UD_Id", .RowCount - 1)


                Fill_Item_Grid_Value(Bp_Item, Item_Dv, .RowCount - 1, Formul_Id_Incl, Formul_Id_Excl)

                .Item("Qty", .RowCount - 1).Value = FreeQty
                .Item("Rate", .RowCount - 1).Value = Format(Val(Item_Dv.Item(0)("Item_Selling")), Format_AmtWithPaise)
                .Item("Selling", .RowCount - 1).Value = Format(Val(Item_Dv.Item(0)("Item_Selling")), Format_AmtWithPaise)
                .Item("Mrp", .RowCount - 1).Value = CDbl(Val(Item_Dv.Item(0)("Item_Mrp").ToString)).ToString(Format_AmtWithPaise)
                .Item("Amount", .RowCount - 1).Value = Format(Amount, Format_AmtWithPaise)
                .Item("BatchNo", .RowCount - 1).Value = "NEW"
                .Item("BatchSumId", .RowCount - 1).Value = Val(Item_Dv.Item(0)("Batch_Code").ToString & "")
                .Item("RefNo", .RowCount - 1).Value = Bill_Ord_No

                If Val(Bill_Ord_No) > 0 Then
                    .Item("BatchNo", .RowCount - 1).Value = "SUBMITTED"
                End If


                If Bill_Ord_No = 0 Then
                    CalcTotal(Bp_Item, .Get_Column_Index("Qty"), .RowCount - 1, "", Bp_InvTotal, False, False, 2, False)
                End If

            End With

        Catch Ex As Exception
            NewRow = RunTimeErrorMsg + Ex.Message
            Exit Function
        End Try

        NewRow = ""

    End Function

    ''' <summary>
    ''' Delegates the grid and header calculation to Calc_Total using this module's temp-data paths
    ''' and table name. It then adjusts the cash discount and applies round-off to cell (1,91),
    ''' storing the round-off difference in cell (1,90).
    ''' </summary>
    Private Sub CalcTotal(ByVal Sender As Object, ByVal ColIndex As Integer, ByVal RowIndex As Integer, ByVal EditingText As String, ByVal Bp_Invtotal As Bp_dataGridViewTotal _
                          , Optional ByVal RefreshTotal As Boolean = False, Optional ByVal HeaderCalculation As Boolean = False, Optional ByVal Formula_Cat_Code As Integer = 0, Optional ByVal InvTot_EditMode As Boolean = False, Optional ByVal InvTot_EditingText As String = "")

        Calc_Total(Sender, ColIndex, RowIndex, "", Bp_Invtotal, Prop_Tran_Type, XmlDir, XmlFileName, Tmp_Tran_Table_Name, RefreshTotal, HeaderCalculation, Formula_Cat_Code, Recall_TmpData(ActionType, Prop_From_Tran_Type))


        'RoundOff And Cash Discount ,When Discount Percentage is Zero..

        Call Call_RoundOff_Cash_Discount_Amt(InvTot_EditMode, InvTot_EditingText)
        '.........RoundOff And Cash Discount.........

        Dim Row_RoundOff As Double
        With Bp_Invtotal
            ' The previous round-off is removed before recomputing, so repeated calls do not
            ' stack. Example: 101.00 with a prior 0.25 round-off becomes 100.75. If roundedoff
            ' then returns 101, cell 90 is set back to 0.25 and cell 91 to 101.00.
            .Item(1, 91).Value = Val(.Item(1, 91).Value) - Val(.Item(1, 90).Value)
            .Item(1, 90).Value = 0
            Row_RoundOff = roundedoff(Val(Config_Var_RoundOff_Paise_Value), .Item(1, 91).Value, Val(Config_Var_RoundOff_Option_Value))
            If Row_RoundOff <> Val(.Item(1, 91).Value) Then
                .Item(1, 90).Value = Math.Round((Val(Row_RoundOff) - Val(.Item(1, 91).Value)), 2)
                .Item(1, 91).Value = Format(Row_RoundOff, Format_AmtWithPaise)
            End If
        End With

        ' Formatting fixes two decimals, and the text is converted back to Double when assigned.
        Prop_Cash_Disc_Amt = Format(Val(Bp_Invtotal(1, 44).Value & ""), Format_AmtWithPaise)
        Prop_SrvTax_Amt = Format(Val(Bp_Invtotal(1, 58).Value & ""), Format_AmtWithPaise)
        Prop_SrvChrg_Amt = Format(Val(Bp_Invtotal(1, 78).Value & ""), Format_AmtWithPaise)
    End Sub
    ''' <summary>
    ''' Acts only when the percentage is zero and a fixed cash discount amount exists. OldAmount
    ''' differs from cell 44 only when row 44's Tag is "Edit", in which case the stored amount is
    ''' used and the tag is cleared so the correction happens once. Example: stored 50, recomputed
    ''' 48 gives a difference of 2. Row 0's cash discount then rises by 2, cell 44 returns to 50,
    ''' and cell 91 drops by 2.
    ''' </summary>
    Private Sub Call_RoundOff_Cash_Discount_Amt(ByVal InvTot_EditMode As Boolean, ByVal InvTot_EditingText As String)
        Dim OldAmount As Double
        Dim Diff_Amount As Double
        OldAmount = Val(Bp_InvTotal(1, 44).Value)
        'This Code Using When Trouble In Cash Discount
        If Bp_InvTotal.Rows(44).Tag & "" = "Edit" Then
            OldAmount = Prop_Cash_Disc_Amt
            Bp_InvTotal.Rows(44).Tag = ""
        End If
        If Prop_Cash_Disc_Perc = 0 And Val(Prop_Cash_Disc_Amt) <> 0 Then
            Diff_Amount = Val(OldAmount) - Val(Bp_InvTotal(1, 44).Value)
            If Diff_Amount <> 0 Then
                With Bp_Item
                    .Item("Cash_Discount_Amt_1", 0).Value = Math.Round(Val(.Item("Cash_Discount_Amt_1", 0).Value) + Diff_Amount, 2)
                End With
                Bp_InvTotal(1, 44).Value = Format(Val(Bp_InvTotal(1, 44).Value) + Diff_Amount, Format_AmtWithPaise)
                Bp_InvTotal(1, 91).Value = Format(Val(Bp_InvTotal(1, 91).Value) - Diff_Amount, Format_AmtWithPaise)

            End If
        End If
    End Sub

    ''' <summary>
    ''' The status Tag is passed to Insert_Sales_Head: "1" when locked, empty when merely submitted.
    ''' </summary>
    Private Sub Show_Ticket_Lock_Status(ByVal Lock_Status As Boolean)
        If Lock_Status = True Then
            Top_Txt_Status.Text = "Locked"
            Top_Txt_Status.Tag = "1"
        Else
            Top_Txt_Status.Text = "Submitted"
            Top_Txt_Status.Tag = ""
        End If
    End Sub


#End Region

End Module
