''' <summary>
''' Saves one sales order supplied as a header record plus a detail table. SalOrd_UpdateData resets
''' the shared module state through Initiate, copies the detail lines into the Bp_Item grid, the
''' header totals into fixed rows of Bp_InvTotal and the customer fields into the label fields, then
''' calls UpdateData_SalesOrder. That method validates the loaded state and checks the counter
''' session when an advance is present. Then, inside one database transaction, it creates the
''' customer if needed, records the shipping address, advance payment, order head and lines, and
''' advances the reference counters. Failures travel as returned error text, and SalOrd_UpdateData
''' returns an empty string on success or a message starting with RunTimeErrorMsg.
''' </summary>
Module Mod_SalOrdUpdateData
    ''' <summary>
    ''' Passed unchanged to both Insert_SalesOrd_Head and Insert_SalesOrd_Dtl.
    ''' </summary>
    Dim SalesOrd_Tran As New Cls_Tran_SalesOrder
    ''' <summary>
    ''' Stamped into the Formula_Id cell of every loaded detail line.
    ''' </summary>
    Dim Formul_Id_Incl As Integer = 4
    Dim Formul_Id_Excl As Integer = 13
    Dim Prop_Cash_Disc_Perc As Double
    Dim Prop_Cash_Disc_Amt As Double
    Dim Prop_SrvTax_Perc As Double
    Dim Prop_SrvTax_Amt As Double
    Dim Prop_SrvChrg_Perc As Double
    Dim Prop_SrvChrg_Amt As Double
    Dim Prop_Bill_No As Long = 0
    ''' <summary>
    ''' Used for the grid's Transaction_type, the temp XML directory check and the payment insert.
    ''' </summary>
    Dim Prop_Tran_Type As ClsTransaction.Transaction = ClsTransaction.Transaction.Nt_Sales_Order
    Dim Prop_Multiple_Company_Code As Integer = 1
    Dim Prop_Multiple_Location_Code As Integer = 1
    Dim Prop_Voucher_Code As Integer

    ''' <summary>
    ''' Named by Initiate, then filled with an empty structure of Mast_Tran_Process.
    ''' </summary>
    Dim Tmp_Tran_Table_Name As String = String.Empty
    ''' <summary>
    ''' Empty selects the new-order paths in validation and save; "Edit" and "Cancel" are compared
    ''' in UpdateData_SalesOrder.
    ''' </summary>
    Dim ActionType As String = ""
    ''' <summary>
    ''' These controls are held at module level, so every call overwrites the same instances, and
    ''' the later save steps read customer data only from them.
    ''' </summary>
    Dim TxtAddressId As New Label
    Dim TxtCustName As New Label
    Dim TxtCustId As New Label
    Dim DtpBillDt As New DateTimePicker
    Dim TxtCustCode As New Label
    Dim TxtCustMobile As New Label
    Dim TxtCustAddr1 As New Label
    Dim TxtCustAddr2 As New Label
    Dim TxtCustAddr3 As New Label
    Dim TxtCustPlace As New Label
    Dim TxtCustGst As New Label
    Dim TxtCustCity As New Label
    Dim TxtCustPin As New Label
    Dim Txt_Remarks As New Label

    ''' <summary>
    ''' Bp_Item holds one row per detail line; Bp_InvTotal stores header values in column 1 at fixed
    ''' row indexes shared by loading and saving.
    ''' </summary>
    Dim Bp_Item As New Bp_DataGridView
    Dim Bp_InvTotal As New Bp_dataGridViewTotal
    Dim XmlDir As String
    Dim XmlFileName As String

    ''' <summary>
    ''' Doubles single quotes so text can sit inside a quoted SQL literal, e.g. it's becomes it''s.
    ''' </summary>
    Private Function SqlText(ByVal Value As String) As String
        Return Replace(Value, "'", "''")
    End Function
    Private Sub Set_Configure_Value()

    End Sub
    ''' <summary>
    ''' Must run before any grid is filled, because it empties Bp_Item and resizes Bp_InvTotal.
    ''' </summary>
    Private Sub Initiate(ByVal Bill_No As Long)
        Assign_Formula_Content()
        Set_Configure_Value()

        Prop_Bill_No = Bill_No
        With Bp_Item
            .Name = "Bp_Item"
            ' The grid briefly holds a row while Transaction_type is set, then is emptied so that
            ' row indexes line up with detail indexes.
            If .RowCount = 0 Then .RowCount = 1
            .Transaction_type = Prop_Tran_Type
            .RowCount = 0
        End With
        With Bp_InvTotal
            .Name = "Bp_InvTotal"
            ' 115 rows cover every fixed index written later, the highest being 112.
            .RowCount = 115
            .ColumnCount = 2
        End With
        Check_Temp_Data_XML_Dir(XmlDir, XmlFileName, Prop_Tran_Type, 0, 0, "")
        Tmp_Tran_Table_Name = "SalesOrder_Tran_Process"
        ' The condition 1=-1 is never true, so only the column layout is fetched, with no rows.
        Con.Fill_DataSet("Select * from Mast_Tran_Process where 1=-1", Tmp_Tran_Table_Name, False)
    End Sub
    Public Function SalOrd_UpdateData(ByVal Bill_No As Long, ByVal Head_Dt As Object, ByVal Dtl_Dt As DataTable) As String
        Dim Retu_Str As String = ""
        ' An empty filter and sort keep the table's order; CurrentRows leaves out deleted rows.
        Dim Dtl_View As New DataView(Dtl_Dt, "", "", DataViewRowState.CurrentRows)
        Dim Ind As Integer = 0

        Try
            Initiate(Bill_No)
            ' The text is converted implicitly to a date, and an unparseable value throws into the
            ' Catch below.
            DtpBillDt.Value = Head_Dt("orderdate").ToString

            ' Any non-empty text from Check_JobId stops the call before the grids are touched.
            Retu_Str = Check_JobId("", Bill_No, ClsTransaction.Transaction.Nt_Sales_Order)
            If Retu_Str <> "" Then
                Return RunTimeErrorMsg & Retu_Str
            End If
            With Bp_Item
                For Ind = 0 To Dtl_View.Count - 1
                    Retu_Str = NewRow()
                    If Retu_Str <> "" Then
                        Return RunTimeErrorMsg & Retu_Str
                    End If
                    ' Sno is one-based; validation and saving stop at the first row with a zero
                    ' Sno or Code, so the rows must stay contiguous.
                    .Item("Sno", Ind).Value = Ind + 1
                    .Item("Code", Ind).Value = Dtl_View(Ind).Item("itemcode") & ""
                    .Item("UD_Id", Ind).Value = Dtl_View(Ind).Item("itemid") & ""
                    .Item("Name", Ind).Value = Dtl_View(Ind).Item("itemname") & ""
                    ' Appending "" turns a DBNull into "", and Val("") gives 0, so missing numbers
                    ' load as zero.
                    .Item("Qty", Ind).Value = Val(Dtl_View(Ind).Item("qty") & "")
                    .Item("Rate", Ind).Value = Val(Dtl_View(Ind).Item("selling") & "")
                    .Item("Selling", .RowCount - 1).Value = Val(Dtl_View(Ind).Item("selling") & "")
                    .Item("Mrp", .RowCount - 1).Value = Val(Dtl_View(Ind).Item("mrp") & "")
                    .Item("Amount", Ind).Value = Val(Dtl_View(Ind).Item("amount") & "")
                    ' For example, a discperc of 5 is stored as the text 5.0000.
                    .Item("Item_Discount_Perc_1", Ind).Value = Format(Val(Dtl_View(Ind).Item("discperc") & ""), "#0.0000")
                    .Item("Item_Discount_Amt_1", Ind).Value = Format(Val(Dtl_View(Ind).Item("discamt") & ""), Format_AmtWithPaise)
                    .Item("Tax_Perc", Ind).Value = Format(Val(Dtl_View(Ind).Item("gstperc") & ""), "#0.00")
                    .Item("Tax_Amt", Ind).Value = Format(Val(Dtl_View(Ind).Item("gstamt") & ""), Format_AmtWithPaise)
                    .Item("Net_Amt", Ind).Value = Format(Val(Dtl_View(Ind).Item("netamt") & ""), Format_AmtWithPaise)
                    .Item("Formula_Id", Ind).Value = Formul_Id_Incl
                    .Item("Old_Details", Ind).Value = "<<Old Details>>"

                Next
            End With


            With Bp_InvTotal
                ' Row 32 becomes SalOrdNo on save, and row 93 (advance) decides whether a session,
                ' receipt and payment are made.
                .Item(1, 32).Value = Val(Head_Dt("orderno").ToString)
                ' Row 21 is read on save as an existing receipt number, so zeroing it means no
                ' receipt is treated as already issued.
                .Item(1, 21).Value = 0
                .Item(1, 40).Value = Val(Head_Dt("basicamt").ToString)
                .Item(1, 41).Value = Val(Head_Dt("discountamt").ToString)
                .Item(1, 54).Value = Val(Head_Dt("taxamt").ToString)
                .Item(1, 109).Value = Val(Head_Dt("totqty").ToString)
                .Item(1, 91).Value = Val(Head_Dt("netamt").ToString)
                .Item(1, 93).Value = Val(Head_Dt("advanceamt").ToString)
            End With
            ' The address id is the key Create_Shipping_Address uses to find an existing shipping
            ' record.
            TxtAddressId.Text = Head_Dt("addrid").ToString
            TxtCustCode.Text = Head_Dt("custcode").ToString
            TxtCustId.Text = Head_Dt("custid").ToString
            TxtCustName.Text = Head_Dt("custname").ToString
            TxtCustAddr1.Text = Head_Dt("custaddr1").ToString
            TxtCustAddr2.Text = Head_Dt("custaddr2").ToString
            TxtCustAddr3.Text = Head_Dt("custaddr3").ToString
            TxtCustPlace.Text = Head_Dt("custplace").ToString
            TxtCustCity.Text = Head_Dt("custcity").ToString
            TxtCustPin.Text = Head_Dt("custpin").ToString
            TxtCustGst.Text = Head_Dt("custgst").ToString
            TxtCustMobile.Text = Head_Dt("custmobile").ToString
            Txt_Remarks.Text = Head_Dt("remark").ToString
            ' A validation failure arrives as an exception thrown from UpdateData_SalesOrder and
            ' is reported by the Catch below.
            Retu_Str = UpdateData_SalesOrder()
            If Retu_Str <> "" Then
                Return RunTimeErrorMsg & Retu_Str
            End If
        Catch ex As Exception
            Return RunTimeErrorMsg & ex.Message
        End Try
        Return Retu_Str
    End Function
    ''' <summary>
    ''' Returns "" on success or error text; callers compare the result with "".
    ''' </summary>
    Private Function NewRow() As Object
        Dim Retu_Str As String = ""
        Dim strFilter As String = ""
        Dim str_ItemCode As String = ""
        Dim DblVal As Double = 0

        Try
            With Bp_Item
                .RowCount = .RowCount + 1
                ' Moving the current cell to the new row's UD_Id cell keeps the grid's position on
                ' the row being filled.
                .CurrentCell = .Item("UD_Id", .RowCount - 1)
            End With

        Catch ex As Exception
            Return RunTimeErrorMsg & ex.Message
        End Try
        Return Retu_Str
    End Function
    ''' <summary>
    ''' Checks the loaded state and may also fill in the customer code and id; the first failing
    ''' check's message is returned with the RunTimeErrorMsg prefix.
    ''' </summary>
    Private Function Validate_SalesOrder() As String
        Dim CurDt As DateTime
        Dim TmpStr As String

        Dim Cust_View As New DataView
        Try
            ' Only the first row's name is checked here; with no rows at all the indexer throws
            ' and its message is returned.
            If Trim(Bp_Item.Item("Name", 0).Value) = String.Empty Then
                Throw New Exception("Empty data cannot be saved")
            End If
            If ActionType.ToUpper = String.Empty Then
                ' For a new order the date must not precede the Tran_Ref_Date stored for
                ' Prop_Voucher_Code; an order dated one day earlier than that date is rejected.
                CurDt = CDate(Con.GetValue("Select Tran_Ref_Date from tran_ref_number where Tran_Ref_Id = " & Val(Prop_Voucher_Code)))
                If CurDt > DtpBillDt.Value Then
                    Throw New Exception("Please check your Sales Order Date" & vbNewLine & "Your last Sales Order date is " & Format(CurDt, "dd/MM/yyyy") & ", Sales Order date cannot be less than last transaction date")
                End If
            End If
            ' New orders need a customer name, a mobile number and a first address line.
            If ActionType = String.Empty And Trim(TxtCustName.Text) = String.Empty Then
                Throw New Exception("Bill cannot be saved without customer name")
            End If
            If ActionType = String.Empty And Trim(TxtCustMobile.Text) = String.Empty Then
                Throw New Exception("Bill cannot be saved without customer mobile number")
            End If
            If ActionType = String.Empty And Trim(TxtCustAddr1.Text) = String.Empty Then
                Throw New Exception("Bill cannot be saved without customer address")
            End If
            ' Runs only when no numeric customer code is loaded but a name is present.
            If Val(TxtCustCode.Text) = 0 And TxtCustName.Text <> String.Empty Then
                If Trim(TxtCustId.Text) = String.Empty And Trim(TxtCustName.Text) <> String.Empty Then
                    TmpStr = Get_RefNum("Ledger Master", False)
                    ' Example: a reference number of 42 gives "0000042", the last five characters
                    ' are "00042", and the id becomes "APP00042".
                    TmpStr = "00000" & Val(TmpStr)
                    TmpStr = TmpStr.Substring(TmpStr.Length - 5, 5)
                    TxtCustId.Text = "APP" & TmpStr
                End If
                Sql = "Select Cust_Code, Cust_Id"
                Sql += " from Mast_Customer"
                Sql += " where Cust_Mobile = '" & SqlText(TxtCustMobile.Text) & "'"
                ' The table is removed before filling so no old rows mix in, and removed again
                ' once the view is built.
                Con.Remove_DataTable("ValidateDist", False)
                Con.Fill_DataSet(Sql, "ValidateDist", False)
                ' Sorting by Cust_Id makes the first match the one with the lowest id in text
                ' order.
                Cust_View = New DataView(Con_DataSet.Tables("ValidateDist"), "", "Cust_Id", DataViewRowState.CurrentRows)
                Con.Remove_DataTable("ValidateDist", False)
                If Cust_View.Count > 0 Then
                    TxtCustCode.Text = Cust_View.Item(0).Item("Cust_Code") & ""
                    TxtCustId.Text = Cust_View.Item(0).Item("Cust_Id") & ""
                End If
                ' If still no code, the id gets an "APP" prefix unless its first three letters
                ' already read "app" in any case; "12345" becomes "APP12345".
                If Val(TxtCustCode.Text) = 0 And Mid(TxtCustId.Text.ToLower, 1, 3) <> "app" Then
                    TxtCustId.Text = "APP" & TxtCustId.Text
                End If
            End If
            With Bp_Item
                ' The scan ends at the first row whose Sno or Code is zero, and a code whose text
                ' has no leading digits gives Val 0 too.
                For RowIndex As Integer = 0 To .RowCount - 1
                    If Val(.Item("Sno", RowIndex).Value) <> 0 And Val(.Item("Code", RowIndex).Value) <> 0 Then
                        ' A row with a return quantity passes without the remaining checks.
                        If Val(.Item("Return_Qty", RowIndex).Value) <> 0 Then

                        ElseIf Val(.Item("Code", RowIndex).Value) <> 0 And Val(.Item("Qty", RowIndex).Value) = 0 And Val(.Item("FreeQty", RowIndex).Value) = 0 And Val(.Item("Return_Qty", RowIndex).Value) = 0 Then
                            Throw New Exception("Item quantity cannot be empty")
                        ElseIf Val(.Item("Code", RowIndex).Value) = 0 And Val(.Item("Qty", RowIndex).Value) <> 0 Then
                            Throw New Exception("Item Code cannot be empty")
                        ElseIf Val(.Item("Code", RowIndex).Value) = 0 And Trim(.Item("Name", RowIndex).Value) <> String.Empty Then
                            Throw New Exception("Item Code cannot be empty")
                        ElseIf Val(.Item("Code", RowIndex).Value) > 0 And Trim(.Item("Name", RowIndex).Value) = String.Empty Then
                            Throw New Exception("Item cannot be empty")
                        ElseIf Val(.Item("Rate", RowIndex).Value) = 0 Then
                            Throw New Exception("Rate cannot be empty")
                        ElseIf Val(.Item("Selling", RowIndex).Value) = 0 Then
                            Throw New Exception("Selling price cannot be empty")
                        End If
                    Else
                        Exit For
                    End If
                Next
            End With
        Catch ex As Exception
            Return RunTimeErrorMsg & ex.Message
        Finally

        End Try
        Return ""
    End Function
    ''' <summary>
    ''' Runs validation, then performs every database write inside one transaction so that a failure
    ''' at any step rolls back all of them.
    ''' </summary>
    Private Function UpdateData_SalesOrder() As String
        Dim SalOrdRefNo As Long
        Dim SalOrdNo As Long
        Dim ReceiptNo As Long

        Dim Cntr As Integer
        Dim Tmp_Str As String
        Dim Cust_Code As String
        Dim ExecQry As Object
        Dim LastBillDate As Date
        Dim TmpSessId As String
        Dim TmpSessCode As Long
        Dim Sess_Date As Date
        Dim str_Error As String
        Dim Execution_String As String = String.Empty

        Dim SalesReturn_No As Long
        '###############################
        str_Error = Validate_SalesOrder()
        If str_Error <> "" Then
            Throw New Exception(str_Error)
        End If
        ' Rows 98 and 110 act as the counter and user for session creation, the session query and
        ' the payment insert.
        Bp_InvTotal.Item(1, 98).Value = Till_Name
        Bp_InvTotal.Item(1, 110).Value = "POS"
        Bp_InvTotal.Item(1, 112).Value = GetSqlDateTime()
        Try
            If ActionType.ToUpper = "" Then
                Bp_InvTotal.Item(1, 98).Value = Till_Name
                Bp_InvTotal.Item(1, 110).Value = "POS"
                Bp_InvTotal.Item(1, 112).Value = GetSqlDateTime()
            End If


            ' TmpSessCode starts at zero, so a session is created whenever an advance is present.
            If Val(TmpSessCode) = 0 And Val(Bp_InvTotal.Item(1, 93).Value) <> 0 Then
                Tmp_Str = Create_Session(DtpBillDt.Value, CStr(Bp_InvTotal.Item(1, 98).Value), CStr(Bp_InvTotal.Item(1, 110).Value), False, False)
                ' The session code is the text after the first "=", e.g. a result of "a=17" gives
                ' 17; a result with no "=" throws and rolls back.
                TmpSessCode = Val(Tmp_Str.Split("=").GetValue(1))
            End If
            If ActionType.ToUpper = "" Then
                Bp_InvTotal.Item(1, 111).Value = TmpSessCode
            End If
            ' Session state 1 or 2 blocks the order; any other value lets it continue.
            If Val(Bp_InvTotal.Item(1, 111).Value) > 0 And Val(Bp_InvTotal.Item(1, 93).Value) <> 0 Then
                Sql = "Select Sess_Status from tran_session_head "
                Sql += " where Sess_date = '" & Sql_Date_Text(DtpBillDt.Value) & "'"
                Sql += " and Sess_Ctr_Code = '" & Bp_InvTotal.Item(1, 98).Value & "'"
                Sql += " and Sess_User_Id = '" & Bp_InvTotal.Item(1, 110).Value & "'"
                Tmp_Str = Con.GetValue(Sql)
                If Val(Tmp_Str) > 0 Then
                    Select Case Val(Tmp_Str)
                        Case 1
                            str_Error = "Sales Order cannot be possible for the Handovered session" & _
                                     " Please re-open the session to proceed ..."
                            Throw New Exception(str_Error)
                        Case 2
                            str_Error = "Session Settlement completed, Sales Order cannot be possible for this session"
                            Throw New Exception(str_Error)
                    End Select
                End If
            End If

            ' Everything from here until the commit is one transaction, and any exception reaches
            ' the rollback below.
            Con.Open()

            Con.BeginTransaction()
            '************
            If ActionType.ToUpper = "Cancel".ToUpper Or ActionType.ToUpper = "Edit".ToUpper Then

            End If

            ' Customer creation sits inside the transaction so the new customer and its counter
            ' update are undone with a failed order.
            If ActionType = "" Or ActionType.ToUpper = "Edit".ToUpper Then


                '******************** Update Ledger Master
                str_Error = Create_New_Customer()
                If str_Error <> String.Empty Then
                    Throw New Exception(str_Error)
                End If

                If ActionType = "" Then
                    ' Reserved numbers are written back only by Set_RefNum after all inserts
                    ' succeed.
                    SalOrdRefNo = Get_RefNum("SalesOrd Transaction", True)
                    SalOrdNo = Bp_InvTotal.Item(1, 32).Value
                    If Val(Bp_InvTotal.Item(1, 93).Value) <> 0 Then
                        ReceiptNo = Get_RefNum("Tender Receipt", True)
                    End If
                Else
                    ' Updating the row to itself changes nothing but takes its lock inside the
                    ' transaction.
                    Con.Execute("Update Ref_Number set ref_number = ref_number where Ref_Type = 'SalesOrd Transaction'")
                    SalOrdRefNo = Bp_InvTotal.Item(1, 33).Value
                    SalOrdNo = Bp_InvTotal.Item(1, 32).Value
                    ' Row 21 holds any receipt already issued; a new one is reserved only if the
                    ' advance is nonzero and none exists.
                    ReceiptNo = Bp_InvTotal.Item(1, 21).Value
                    If Val(Bp_InvTotal.Item(1, 93).Value & "") <> 0 And Val(ReceiptNo & "") = 0 Then
                        ReceiptNo = Get_RefNum("Tender Receipt", True)
                    End If
                End If

                ' The shipping link is keyed by the reference number, not the displayed order
                ' number.
                str_Error = Create_Shipping_Address(SalOrdRefNo)
                If str_Error <> String.Empty Then
                    Throw New Exception(str_Error)
                End If

                '***************************** Insert Tran_SalesOrd_Payment

                If SalOrdNo = 0 Then Throw New Exception("Sales order number cannot be empty")

                If Val(Bp_InvTotal.Item(1, 93).Value) <> 0 Then
                    ' The advance the request carries, taken in cash: the one tender line Insert_Payment writes.
                    Dim Advance_Line(19) As String
                    ' Twenty slots joined with "!#%&" give nineteen separators; slot 0 holds the
                    ' label, slots 1 and 17 the amount and slots 2 and 19 the tender type, and
                    ' unset slots join as empty text.
                    Advance_Line(0) = "A. Cash" : Advance_Line(1) = Val(Bp_InvTotal.Item(1, 93).Value) : Advance_Line(2) = TenderType.Cash
                    Advance_Line(17) = Advance_Line(1) : Advance_Line(19) = TenderType.Cash
                    Paym_Result = String.Join("!#%&", Advance_Line)
                    ' The payment is recorded against the session code from row 111 and the
                    ' counter and user from rows 98 and 110.
                    str_Error = Insert_Payment(ReceiptNo, Prop_Tran_Type, SalOrdRefNo, Val(Bp_InvTotal.Item(1, 111).Value), Bp_InvTotal.Item(1, 98).Value, Bp_InvTotal.Item(1, 110).Value, False, 0)
                    If str_Error <> String.Empty Then Throw New Exception(str_Error)
                End If

                ' TxtCustCode here is either the matched customer or the one just created by
                ' Create_New_Customer.
                str_Error = Insert_SalesOrd_Head(SalesOrd_Tran, Bp_InvTotal, SalOrdRefNo, SalOrdNo, DtpBillDt.Value, TxtCustCode.Text, Val(Bp_InvTotal.Item(1, 93).Value), Txt_Remarks.Text, 1, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code)
                If str_Error <> String.Empty Then Throw New Exception(str_Error)

                '******************* Details Insert
                For RowIndex As Integer = 0 To Bp_Item.RowCount - 1
                    ' The same stop rule as validation, so only rows that were checked get
                    ' inserted.
                    If Val(Bp_Item.Item("Sno", RowIndex).Value) <> 0 And Val(Bp_Item.Item("Code", RowIndex).Value) <> 0 Then
                        str_Error = Insert_SalesOrd_Dtl(SalesOrd_Tran, Bp_Item.Rows.Item(RowIndex), RowIndex, SalOrdRefNo, 1, Val(0), Prop_Multiple_Company_Code, Prop_Multiple_Location_Code)
                        If str_Error <> String.Empty Then Throw New Exception(str_Error)
                    Else
                        Exit For
                    End If

                Next
            End If

            ' Counters are saved last; the receipt counter moves only when a receipt number was
            ' newly taken above.
            If ActionType = "" Then
                Set_RefNum("SalesOrd Transaction", SalOrdRefNo)
                If Val(Bp_InvTotal.Item(1, 93).Value) <> 0 Then
                    Set_RefNum("Tender Receipt", ReceiptNo)
                End If
            Else
                If Val(Bp_InvTotal.Item(1, 93).Value) <> 0 And Val(Bp_InvTotal.Item(1, 21).Value) = 0 Then
                    Set_RefNum("Tender Receipt", ReceiptNo)
                End If
            End If

            Con.CommitTransaction()

        Catch ex As Exception
            ' Rolls back every write made since BeginTransaction; Finally closes the connection
            ' again.
            Con.RollBack()
            Con.Close()

            ' Timeout and lock errors are replaced with a message asking the user to retry.
            If InStr(ex.Message.ToUpper, "Timeout Expired".ToUpper) <> 0 Or InStr(ex.Message.ToUpper, "Lock request time out".ToUpper) <> 0 Then
                Return RunTimeErrorMsg & "System resource is busy - Please try again later." & vbNewLine & "Transaction locked by another user. Press enter to continue ..."
            End If

            Return RunTimeErrorMsg & "DataSalesOrder ErrCatch : " & ex.Message
        Finally
            Con.Close()
        End Try
        Return ""
    End Function
    ''' <summary>
    ''' Returns "" on success or error text, which the caller turns into an exception and so into a
    ''' rollback.
    ''' </summary>
    Private Function Create_New_Customer() As String
        Dim nCust_Code As Long
        Try

            If Val(TxtCustCode.Text) = 0 Then
                ' The new code is the stored counter plus one; isnull treats an empty counter as
                ' 0, so 120 gives 121.
                nCust_Code = Con.GetValue("Select isnull(ref_number, 0) + 1 from Ref_Number where Ref_Type = 'Ledger Master'")
                TxtCustCode.Text = Val(nCust_Code)
                ' The values are positional, so their order must match the column list
                ' Get_SqlCustomerMast returns.
                Sql = Get_SqlCustomerMast()
                Sql += " values "
                Sql += "(" & Val(TxtCustCode.Text)
                Sql += ", '" & "" & "'"
                Sql += ", '" & SqlText(TxtCustId.Text) & "'"
                Sql += ", '" & "" & "'"
                Sql += ", '" & SqlText(TxtCustName.Text) & "'"
                Sql += ", " & 0
                Sql += ", " & 0
                Sql += ", " & 0
                Sql += ", '" & SqlText(TxtCustAddr1.Text) & "'"
                Sql += ", '" & SqlText(TxtCustAddr2.Text) & "'"
                Sql += ", '" & SqlText(TxtCustAddr3.Text) & "'"
                Sql += ", '" & SqlText(TxtCustPlace.Text) & "'"
                Sql += ", '" & SqlText(TxtCustCity.Text) & "'"
                Sql += ", '" & SqlText(TxtCustPin.Text) & "'"
                Sql += ", '" & SqlText(TxtCustMobile.Text) & "'"
                Sql += ", '" & "" & "'"
                Sql += ", " & 0
                Sql += ", " & 0
                Sql += ", " & 0
                Sql += ", '" & "01/01/1900" & "'"
                Sql += ", '" & "01/01/1900" & "'"
                Sql += ", " & 1
                Sql += ", " & 1
                Sql += ", " & 1
                Sql += ", " & 1
                Sql += ", " & 0
                Sql += ", '" & "" & "'"
                Sql += ", '" & "" & "'"
                Sql += ", '" & SqlText(TxtCustGst.Text) & "'"
                Sql += ", '" & "" & "'"
                Sql += ", " & 1
                Sql += ", " & 0
                Sql += ", " & 1
                Sql += ", " & Val(Cfg_State_code)
                Sql += ", " & 0
                Sql += ", '" & "" & "'"
                Sql += ", '" & "01/01/1900" & "'"
                Sql += ", '" & "01/01/1900" & "'"
                ' The server supplies both the date part and the full timestamp.
                Sql += ", convert(varchar(10), getdate(), 101)"
                Sql += ", getdate()"
                Sql += ")"
                Con.Execute(Sql)

                ' Storing 121 back means the next new customer gets 122.
                Con.Execute("Update Ref_Number set ref_number = " & Val(TxtCustCode.Text) & " where Ref_Type = 'Ledger Master'")

            End If
            Return ""
        Catch ex As Exception
            Return RunTimeErrorMsg & ex.Message
        End Try
    End Function
    Private Function Create_Shipping_Address(ByVal SalOrdNo As Long) As String
        Dim CustShip_Code As String
        Try

            ' Val turns an empty address id into 0; appending "" makes a missing row compare equal
            ' to "".
            CustShip_Code = Con.GetValue("Select CustShip_Code from Mast_Cust_ShipAdr where CustShip_App_Code = " & Val(TxtAddressId.Text)) & ""
            If CustShip_Code = "" Then
                ' A new shipping code is the text of the server's current date and time.
                CustShip_Code = Con.GetValue("Select getdate()")
                Sql = "Insert into Mast_Cust_ShipAdr ("
                Sql += "CustShip_Code, CustShip_CustCode, CustShip_Name"
                Sql += ", CustShip_Address_1, CustShip_Address_2, CustShip_Address_3"
                Sql += ", CustShip_Place, CustShip_City, CustShip_PinCode"
                Sql += ", CustShip_LandMark, CustShip_Mobile, CustShip_App_Code, CustShip_Status"
                Sql += ") values ("
                Sql += " '" & CustShip_Code & "'"
                Sql += ", " & Val(TxtCustCode.Text)
                Sql += ", '" & SqlText(TxtCustName.Text) & "'"
                Sql += ", '" & SqlText(TxtCustAddr1.Text) & "'"
                Sql += ", '" & SqlText(TxtCustAddr2.Text) & "'"
                Sql += ", '" & SqlText(TxtCustAddr3.Text) & "'"
                Sql += ", '" & SqlText(TxtCustPlace.Text) & "'"
                Sql += ", '" & SqlText(TxtCustCity.Text) & "'"
                Sql += ", '" & SqlText(TxtCustPin.Text) & "'"
                Sql += ", ''"

                Sql += ", '" & SqlText(TxtCustMobile.Text) & "'"
                Sql += ", " & Val(TxtAddressId.Text)
                Sql += ", 1"
                Sql += ")"
            Else
                Sql = "Update Mast_Cust_ShipAdr Set "
                Sql += "CustShip_Name = '" & SqlText(TxtCustName.Text) & "'"
                Sql += ", CustShip_Address_1 = '" & SqlText(TxtCustAddr1.Text) & "'"
                Sql += ", CustShip_Address_2 = '" & SqlText(TxtCustAddr2.Text) & "'"
                Sql += ", CustShip_Address_3 = '" & SqlText(TxtCustAddr3.Text) & "'"
                Sql += ", CustShip_Place = '" & SqlText(TxtCustPlace.Text) & "'"
                Sql += ", CustShip_City = '" & SqlText(TxtCustCity.Text) & "'"
                Sql += ", CustShip_PinCode = '" & SqlText(TxtCustPin.Text) & "'"
                Sql += ", CustShip_Mobile = '" & SqlText(TxtCustMobile.Text) & "'"
                ' The update matches both customer code and shipping code, so a shipping row
                ' stored under another customer code is left unchanged.
                Sql += " where CustShip_CustCode = " & Val(TxtCustCode.Text)
                Sql += " and CustShip_Code = '" & CustShip_Code & "'"
            End If
            Con.Execute(Sql)


            ' One link row per call joins the order's reference number to the shipping code.
            Sql = "Insert into Tran_SalesOrd_Head_ShipAdr"
            Sql += " (SalOrd_No, SalOrd_Ship_Code)"
            Sql += " values "
            Sql += "(" & Val(SalOrdNo)
            Sql += ",'" & CustShip_Code & "'"
            Sql += ")"
            Con.Execute(Sql)

            Return ""
        Catch ex As Exception
            Return RunTimeErrorMsg & ex.Message
        End Try
    End Function
End Module
