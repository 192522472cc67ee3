' Saves and checks a sales ticket shown on this panel. UpdateData settles zero-value payments
' through confirmations and refuses to save on a closed session, an incomplete tender or an empty
' tender. It then opens a transaction on ElvilinCon, holds a row lock, writes a Tmp_Elvilin record
' and hands the save to UpdateData_Sales. Validate_Sales checks the bill date, the bill state, the
' total and each item row, and reports only the first problem it finds. UpdateData and
' UpdateEditData return an empty string on success and a reason or error message otherwise.
Partial Public Class Cls_Ticket
    Inherits System.Windows.Forms.Panel

#Region "Elvilin"

    Private Function UpdateData() As String
        Dim _Stew_Code As Long = 0
        Try
            UpdateData = String.Empty

            If Bp_Item.RowCount = 0 Then Return UpdateData

            ' For order type 3 with no payment result yet, a cash result is built from the
            ' Bp_InvTotal cell at (1, 91), which is the same cell Validate_Sales rejects when it
            ' is negative.
            If Trim(Me.Ticket_Paym_Result) = "" And Me.Prop_Order_Type = 3 Then Me.Prop_Ticket_Paym_Result = ZEOR_Amount_Payment_Cash_Result(Val(Me.Bp_InvTotal.Item(1, 91).Value))

            ' This is reached only while no payment result exists and one of the two total cells,
            ' (1, 40) or (1, 91), is zero.
            If Trim(Me.Ticket_Paym_Result) = "" And (Val(Me.Bp_InvTotal.Item(1, 40).Value) = 0 Or Val(Me.Bp_InvTotal.Item(1, 91).Value) = 0) Then
                If Val(Me.Bp_InvTotal.Item(1, 40).Value) = 0 Then

                    'If ALLOW ToADD Ticket is avilable BILL and KOT can be played
                    If Me.Prop_Bill_No <> 0 And Val(Me.Prop_With_KOT) <> 0 Then

                        ' Only a Yes answer records a zero cash payment. If the answer is anything
                        ' else, the result stays empty, and because With_KOT is non-zero here, the
                        ' empty-tender check below is skipped and the save goes ahead.
                        If Bp_Confirm("<SIZE=12>Do you want save <B>ZERO</B> Value</SIZE>", "ZERO Value", MessageBoxIcon.Question, 2, "&BILL", "&KOT") = MsgBoxResult.Yes Then
                            Me.Prop_Ticket_Paym_Result = ZEOR_Amount_Payment_Cash_Result(0)
                        End If

                    Else

                        ' When there is no bill number or no KOT value, the zero cash payment is
                        ' recorded without asking.
                        Me.Prop_Ticket_Paym_Result = ZEOR_Amount_Payment_Cash_Result(0)

                    End If


                Else
                    ' Here (1, 40) is non-zero and (1, 91) is zero. If the user declines and
                    ' With_KOT is 0, the result stays empty and the save stops below with "Empty
                    ' Tender".
                    If Bp_Confirm("<SIZE=12>Do you want save <B>ZERO</B> Value Bill</SIZE>", "ZERO Bill", MessageBoxIcon.Question, 2, "&Yes", "&No") = MsgBoxResult.Yes Then
                        Me.Prop_Ticket_Paym_Result = ZEOR_Amount_Payment_Cash_Result(0)

                    End If
                End If
            End If


            ' This check runs before anything touches the database, so a closed session returns
            ' "Session" with no writes and no open transaction.
            If Check_Session_Exist().Count = 0 Then
                Bp_Confirm("<COLOR=RED><SIZE=16><B>Ticket/Billing cannot be possible for the closed session</B></SIZE></COLOR>" & vbLf & vbLf & vbLf & "Please re-start the session to proceed ...", "Session", MessageBoxIcon.Exclamation)
                Return "Session"
            End If

            ' A started tender that still leaves a positive balance blocks the save. A tender of 0
            ' skips this check entirely.
            If Val(Me.Tender_Collected) <> 0 And Val(Me.Tender_Balance) > 0 Then
                Bp_Confirm("<FONT=Verdana><SIZE=18><COLOR=Red>Bill cannot be saved</COLOR></SIZE></FONT>" & vbLf & vbLf & vbLf &
                            "Tender collection amount should be <B>GREATER THAN</B> or <B>EQUAL TO</B> bill amount," & vbLf &
                            "Please <B>clear the tender</B> or <B>complete the tender collections</B> to continue ...", "Tender", MessageBoxIcon.Information)
                Return "Tender"
            End If

            ' Without KOT, a payment result is required. Zero-value confirmations above fill it,
            ' and declining them ends here.
            If Val(Me.Prop_With_KOT) = 0 And Trim(Me.Ticket_Paym_Result) = "" Then
                Bp_Confirm("<FONT=Verdana><SIZE=18><COLOR=Red>Bill cannot be saved</COLOR></SIZE></FONT>" & vbLf & vbLf & vbLf &
                           "Tender collection amount should not be <B>EMPTY</B>" & vbLf &
                           "Please <B>collect the tender</B> to continue ...", "Empty Tender", MessageBoxIcon.Information)
                Return "Empty Tender"
            End If

            ' If anything from here to the commit throws, the Catch block rolls back and closes
            ' this connection.
            ElvilinCon.Open()
            ElvilinCon.BeginTransaction()

            ' This update changes nothing, but inside the open transaction it locks the lowest
            ' Tmp_Elvilin row. Other saves doing the same wait here until commit or rollback. If the
            ' table is empty, no row matches and nothing is locked.
            Sql = "Update Tmp_Elvilin set Imei = Imei where id = (select min(id) from Tmp_Elvilin)"
            ElvilinCon.Execute(Sql)

            ' The steward code is taken from the first steward row, or stays 0 when none is set.
            If Me.Prop_Steward_Dv.Count > 0 Then _Stew_Code = Val(Me.Prop_Steward_Dv(0).Item("Stew_Code") & "")

            ' Values are positional, so their order must match the Tmp_Elvilin column order: till
            ' name, '0', bill number, table number, steward code, empty text, current time.
            Sql = "Insert into Tmp_Elvilin values "
            Sql += "('" & ModConnect.Till_Name & "'"
            Sql += ",'" & 0 & "'"
            Sql += "," & Me.Prop_Bill_No
            Sql += "," & Val(Me.Prop_Table_Dv(0).Item("Table_No") & "")
            Sql += "," & _Stew_Code
            Sql += ",''"
            Sql += ",getdate()"
            Sql += ")"
            Con.Execute(Sql)

            ' Only an exception rolls back. Whatever string UpdateData_Sales returns is committed
            ' and passed on as this method's result.
            UpdateData = UpdateData_Sales()

            ElvilinCon.CommitTransaction()
        Catch ex As Exception
            ' The rollback comes before the error row is written, so the log entry does not depend
            ' on the failed transaction.
            ElvilinCon.RollBack()
            ElvilinCon.Close()
            Dim Err_Sql As String = ""
            ' The error row uses the same column layout, with the till name prefixed by "Error - "
            ' and the message in the text column.
            Err_Sql = "Insert into Tmp_Elvilin values "
            Err_Sql += "('Error - " & ModConnect.Till_Name & "'"
            Err_Sql += ",''"
            Err_Sql += "," & 0
            Err_Sql += "," & 0
            Err_Sql += "," & 0
            ' Single quotes in the message become double-quote characters so they cannot end the
            ' SQL string literal early.
            Err_Sql += ",'" & Replace(ex.Message, "'", Chr(34)) & "'"
            Err_Sql += ",getdate()"
            Err_Sql += ")"
            Con.Execute(Err_Sql)

            ShowErrorMsg(ex.Message, Me.Name & " - UpdateData")
            ' The caller receives the exception text instead of an empty string, so the save
            ' counts as failed.
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Returns True only when every check passes. On a failed check it shows a message and usually
    ''' moves the grid's current cell to the offending column.
    ''' </summary>
    Private Function Validate_Sales() As Boolean
        Dim Dv_Tran_Ref As New DataView
        Try
            With Me.Bp_Item
                ' A first row with no name fails silently, without showing any message.
                If Trim(.Item("Name", 0).Value) = String.Empty Then
                    Return False
                End If

                ' A Cancel action skips the date check. Only an empty ActionType is compared with
                ' the last bill date.
                If ActionType.ToUpper = "Cancel".ToUpper Then

                ElseIf ActionType.ToUpper = String.Empty Then

                    ' Takes the latest Tran_Ref_Date for this voucher code, or today's date with
                    ' the time stripped (dateadd/datediff) when no row exists.
                    Dim _Bill_To_Date As Date = Con.GetValue("Select isnull(max(Tran_Ref_Date), dateadd(d, datediff(d,0, getdate()), 0)) from tran_ref_number where Tran_Ref_Id = " & Val(Me.Prop_Voucher_Code))
                    ' The test is strictly greater, so a bill dated the same as the last one
                    ' passes and an earlier one is rejected.
                    If _Bill_To_Date > Me.DtpBillDt.Value Then
                        ShowMsg(Me.Name, "Date Mismatch", "Please check your BILL Date" & vbCrLf & "Your last BILL date is " & Format(_Bill_To_Date, "dd/MM/yyyy") & ", BILL date cannot be less than last transaction date", MsgBoxStyle.Critical)
                        Return False
                    End If
                End If


                'If Bill No exist and Billed already no need of validating the bill
                'May be the same BILL screen is active in the other Ticket
                'So, this ticket cannot be billed
                If Val(Me.Top_lbl_OrdNo.Tag) <> 0 And Me.Prop_Order_Type <> 3 Then
                    ' A zero count means no Tran_Ticket_Head row still carries this bill number.
                    If Val(Con.GetValue("Select Count(*) from Tran_Ticket_Head where Bill_No = " & Val(Me.Top_lbl_OrdNo.Tag)) & "") = 0 Then
                        ShowMsg(Me.Name, "Bill Settled", "Bill settled for this ticket" & vbCrLf & "Please click exit and continue ...", MsgBoxStyle.Critical)
                        Return False
                    End If
                End If


                With Me.Bp_InvTotal
                    ' A negative total in cell (1, 91) stops the save before any item row is
                    ' checked.
                    If Val(.Item(1, 91).Value) < 0 Then
                        ShowMsg(Me.Name, "Negative Bill Amount", "Bill cannot be saved with negative amount", MsgBoxStyle.Critical)
                        Return False
                    End If
                End With

                ' Counts consecutive rows that have no Sno or no Code. The scan gives up after a
                ' run of blank rows.
                Dim i As Integer = 0

                For j As Integer = 0 To .RowCount - 1
                    If Val(.Item("Sno", j).Value) = 0 Or Val(.Item("Code", j).Value) = 0 Then
                        ' Tracing it: blank rows raise i from 0 to 10, so ten blanks in a row are
                        ' skipped and the eleventh ends the loop.
                        If Val(i) >= 10 Then Exit For

                        i += 1

                        Continue For
                    End If

                    ' Any real item row resets the blank-row run.
                    i = 0
                    If Val(.Item("Return_Qty", j).Value) <> 0 Then
                        'Skip this Validation Because this is a Return Qty
                        Continue For
                    End If

                    ' Each row goes through the ElseIf chain in order, so only the first failing
                    ' rule is reported and validation stops at that row.
                    If Val(.Item("Code", j).Value) <> 0 And Val(.Item("Qty", j).Value) = 0 And Val(.Item("FreeQty", j).Value) = 0 And Val(.Item("Return_Qty", j).Value) = 0 Then
                        ShowMsg(Me.Name, "Empty Quantity", "Item quantity cannot be empty", MsgBoxStyle.Critical)
                        .CurrentCell = .Item("Qty", j)
                        Return False

                    ElseIf Val(.Item("Code", j).Value) = 0 And Val(.Item("Qty", j).Value) <> 0 Then
                        ShowMsg(Me.Name, "Empty Item", "Item Code cannot be empty", MsgBoxStyle.Critical)
                        .CurrentCell = .Item("Code", j)
                        Return False

                    ElseIf Val(.Item("Code", j).Value) = 0 And Trim(.Item("Name", j).Value) <> String.Empty Then
                        ShowMsg(Me.Name, "Empty Item", "Item Code cannot be empty", MsgBoxStyle.Critical)
                        .CurrentCell = .Item("Code", j)
                        Return False

                    ElseIf Val(.Item("Code", j).Value) > 0 And Trim(.Item("Name", j).Value) = String.Empty Then
                        ShowMsg(Me.Name, "Empty Item", "Item cannot be empty", MsgBoxStyle.Critical)
                        .CurrentCell = .Item("Code", j)
                        Return False

                    ElseIf Val(.Item("Rate", j).Value) = 0 Then
                        ShowMsg(Me.Name, "Empty Rate", "Rate cannot be empty", MsgBoxStyle.Critical)
                        .CurrentCell = .Item("Rate", j)
                        Return False

                    ElseIf Val(.Item("BatchSumId", j).Value) = 0 Then

                        ShowMsg(Me.Name, "Empty Batch", "Batch details not found for the item..." & vbLf & vbLf &
                                "Please delete this item and set the pricing details before billing", MsgBoxStyle.Critical)
                        .CurrentCell = .Item("Rate", j)
                        Return False

                    ElseIf Val(.Item("Selling", j).Value) = 0 Then
                        ShowMsg(Me.Name, "Empty Selling", "Selling price cannot be empty", MsgBoxStyle.Critical)
                        .CurrentCell = .Item("Rate", j)
                        Return False

                    ElseIf Val(.Item("Net_Amt", j).Value) = 0 And Val(.Item("Amount", j).Value) <> 0 And Val(.Item("Item_Discount_Amt_1", j).Value) = 0 And
                            Val(.Item("Item_Discount_Amt_2", j).Value) = 0 And Val(.Item("Cash_Discount_Amt_1", j).Value) = 0 And
                            Val(.Item("Cash_Discount_Amt_2", j).Value) = 0 Then
                        ShowMsg(Me.Name, "Empty Amount", "Amount cannot be ZERO, Please check the item amount and try again", MsgBoxStyle.Critical)
                        ' The row is recalculated from its Qty column before returning False, so
                        ' the next save attempt sees refreshed totals.
                        Me.CalcTotal(Bp_Item, .Get_Column_Index("Qty"), j, "", Bp_InvTotal, False, False, 2, False, "")
                        .CurrentCell = .Item("Qty", j)
                        Return False
                    End If
                Next
            End With


            Return True
        Catch ex As Exception
            ' Any exception during validation counts as a failed validation.
            ShowErrorMsg(Me.Name, "Validate_Sales", ex, "", MsgBoxStyle.Critical)
            Return False
        Finally


        End Try
    End Function

    ''' <summary>
    ''' The ActionType parameter shadows the member ActionType used in Validate_Sales.
    ''' </summary>
    Private Function UpdateEditData(ByVal ActionType As String) As String
        Dim DvDetails As New DataView
        Dim ErrMsg As String = String.Empty
        Try
            ' The bill number, voucher code, transaction type, batch and edit flag all come from
            ' this ticket's current properties.
            ErrMsg = UpdateEditData_Bill_Cancel(ActionType, Val(Me.Prop_Bill_No), Me.Prop_Voucher_Code, Me.Prop_Tran_Type, Me.Batch_Tran, Me.Prop_Is_EditBill)
            If ErrMsg <> String.Empty Then
                ' A non-empty message from the cancel routine is thrown and caught below, so the
                ' caller gets it as the return value, the same way as any unexpected exception.
                Throw New Exception(ErrMsg)
            End If

            Return String.Empty
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

#End Region

End Class
