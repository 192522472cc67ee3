' Turns one source transaction, identified by Prop_Acc_Tran_No, into accounting vouchers. Each
' function fills a named table in the shared Con_DataSet from a stored procedure and reads header
' values from the first row. It builds two parallel comma-separated lists of ledger codes and
' amounts, loads them with the header into the shared Voucher_Tran object, and calls
' Post_AccVoucher. After a successful post it writes the voucher number back to Tran_Voucher and
' records it with Set_RefNum. Each function returns an empty string on success or an error text,
' and its Finally block drops the filled table.
Partial Public Class Cls_Accounts

    ''' <summary>
    ''' Posts the expense voucher, then a second tax voucher when the ledger carries a GST
    ''' percentage. The first voucher's number is the one linked back to Tran_Voucher.
    ''' </summary>
    Private Function Process_Expenses()
        Dim Trac As New Cls_Tran_Tracking

        Dim Gst_Perc, Sgst_Amt, Cgst_Amt, Igst_Amt, Exp_Amt As Double
        Dim Err_Msg As String = String.Empty
        Dim Vouch_No, Vouch_Ref_No As Long
        Dim MyAccvoucher As DataView = New DataView
        Try

            'Fetch Details from Database
            Sql_FullQuery = "sp_acc_expenses"
            ' Dropping the table before the fill keeps rows from an earlier run out of this view.
            Con.Remove_DataTable("Acc_Expenses", False)

            Con.Fill_DataSet_Sp(Sql_FullQuery, "Acc_Expenses", "@Tran_No", "int", Val(Prop_Acc_Tran_No), False)
            MyAccvoucher = New DataView(Con_DataSet.Tables("Acc_Expenses"), "", "", DataViewRowState.CurrentRows)

            ' With no rows nothing is posted and the empty Err_Msg is returned, which callers see
            ' as success.
            If MyAccvoucher.Count > 0 Then
                ' Header values come from the first row only. Appending "" turns a DBNull into an
                ' empty string, so Val yields 0 instead of failing.
                Dim Led_id As Long = Val(MyAccvoucher(0)("Vouch_ledger_code") & "")
                Dim Opp_Led As Long = Val(MyAccvoucher(0)("bill_paym_ledger") & "")
                ' Assigned without conversion, so a null date throws, and the Catch returns that
                ' exception's message.
                Dim Dbldate As Date = MyAccvoucher(0)("Vouch_Date")
                Dim VTran_Type As Integer = Val(MyAccvoucher(0)("Vouch_Tran_Type") & "")
                Dim BTran_Type As Integer = Val(MyAccvoucher(0)("Vouch_Book_Type") & "")

                Dim Vouch_Comp, Vouch_Loca As Integer
                Dim Vouch_User_Id, Vouch_Ctr_Code As String
                Dim PayRefDate, PayRefNo As String

                Vouch_Comp = Val(MyAccvoucher(0)("Vouch_Comp") & "")
                Vouch_Loca = Val(MyAccvoucher(0)("Vouch_Loca") & "")
                Vouch_User_Id = MyAccvoucher(0)("User_Id") & ""
                Vouch_Ctr_Code = MyAccvoucher(0)("Ctr_Code") & ""

                PayRefDate = MyAccvoucher(0)("Bill_Paym_Ref_Date") & ""
                ' An empty reference date becomes the sentinel "1900-01-01". The cheque-book
                ' update further down is skipped only when the date equals this sentinel.
                If PayRefDate = "" Then
                    PayRefDate = "1900-01-01"
                End If

                PayRefNo = MyAccvoucher(0)("Bill_Paym_Ref_Number") & ""

                Dim Vouch_Sno As Integer = 1

                Gst_Perc = Val(MyAccvoucher(0)("Ledger_Gst_Perc"))


                ' A voucher number is taken here and recorded with Set_RefNum only after the post
                ' and the Tran_Voucher update succeed.
                Vouch_No = Get_RefNum("Voucher Transaction", True)
                Vouch_Ref_No = Val(MyAccvoucher(0)("Vouch_Ref_No") & "")

                Dim led_Code As String = ""
                Dim led_Amt As String = ""

                ' Position n in led_Code pairs with position n in led_Amt. Example: Led_id 101 and
                ' Vouch_Amt 500, with rows paying ledger 7 for 300 and ledger 8 for 200, give
                ' "101,7,8" and "-500,300,200", which sum to zero.
                led_Code = Val(Led_id)
                led_Amt = Val(MyAccvoucher(0)("Vouch_Amt") & "") * -1

                For Icount As Integer = 0 To MyAccvoucher.Count - 1
                    ' Both lists are already seeded with a value, so a comma is always added
                    ' before each row's entry.
                    If led_Code <> "" Then
                        led_Code = led_Code & ","
                    End If

                    If led_Amt <> "" Then
                        led_Amt = led_Amt & ","
                    End If

                    led_Code = led_Code & Val(MyAccvoucher(Icount)("bill_paym_ledger") & "")
                    led_Amt = led_Amt & Val(MyAccvoucher(Icount)("Bill_Paym_Amount") & "")
                Next


                'Expense without tax
                With Voucher_Tran
                    ' Voucher_Tran is shared and reused by the tax voucher below, so every
                    ' property is assigned before each post.
                    .Voucher_No = Vouch_No
                    .Voucher_SNo = Vouch_Sno
                    .Voucher_Date = Dbldate
                    .Voucher_Tran_Type = VTran_Type
                    .Voucher_Tran_No = Prop_Acc_Tran_No
                    .Voucher_RefNo = Vouch_Ref_No
                    .Voucher_Ledger_Code_List = led_Code
                    .Voucher_Amt_List = led_Amt
                    .Voucher_Opp_Ledger_Code_Plus = Val(Led_id)
                    .Voucher_Opp_Ledger_Code_Minus = Val(Opp_Led)
                    ' Expense vouchers pass -1 here, while Process_Income passes 1.
                    .Voucher_DefEntry_Status = -1
                    ' Only this first voucher prefixes the remarks with Till_Name.
                    .Voucher_Remarks = Till_Name & "/" & MyAccvoucher(0)("Vouch_Remarks") & ""
                    ' Cheque fields are filled only when a reference number exists; otherwise the
                    ' sentinel date and an empty number are sent.
                    If PayRefNo <> "" Then
                        .Voucher_ChequeDate = CDate(PayRefDate)
                        .Voucher_ChequeNumber = PayRefNo
                    Else
                        .Voucher_ChequeDate = CDate("1900-01-01")
                        .Voucher_ChequeNumber = ""
                    End If

                    .Voucher_Comp_Code = Vouch_Comp
                    .Voucher_Loca_Code = Vouch_Loca
                    .Voucher_User_ID = Vouch_User_Id
                    .Voucher_Ctr_Code = Vouch_Ctr_Code

                    'Posting into Acc Voucher
                    Err_Msg = .Post_AccVoucher(Con)
                    ' An error returns at once, so the Tran_Voucher link, the cheque update and
                    ' Set_RefNum are all skipped.
                    If Err_Msg <> "" Then
                        Return Err_Msg
                    End If
                End With

                'Updating in Tran Voucher Vouch_AccVouch_No
                Sql_FullQuery = "Update Tran_Voucher set Vouch_AccVouc_No = " & Vouch_No & " where Vouch_No = " & Prop_Acc_Tran_No
                ' Links the source transaction row to the posted voucher number. Both values are
                ' numeric, so they are concatenated straight into the SQL.
                Con.Execute(Sql_FullQuery)

                ' This test looks only at the date, so the cheque row is updated even when
                ' PayRefNo is empty but a date exists.
                If PayRefDate <> "1900-01-01" Then 'Update in Tran_Cheque dtl
                    ' Marks the matching cheque of the paying ledger as issued. Single quotes are
                    ' doubled so the date and number stay inside their SQL literals.
                    Sql_FullQuery = "Update Tran_ChqBook_Dtl set Chq_Vouch_No = " & Vouch_No & ", Chq_Date = '" & Replace(PayRefDate, "'", "''") & "', Chq_Status = " & Enum_Cheque_Status.Issued & " where Chq_Ledger = " & Opp_Led & " and Chq_No = '" & Replace(PayRefNo, "'", "''") & "' and Chq_Book_No > 0"
                    Con.Execute(Sql_FullQuery)
                End If

                ' The first voucher's number is recorded before the tax block asks Get_RefNum for
                ' another one.
                Set_RefNum("Voucher Transaction", Vouch_No)
                'Expenses with tax
                If Val(Gst_Perc) > 0 Then
                    Vouch_No = Get_RefNum("Voucher Transaction", True)
                    Vouch_Ref_No = Val(MyAccvoucher(0)("Vouch_Ref_No") & "")

                    led_Code = ""
                    led_Amt = ""

                    led_Code = Val(Led_id)
                    led_Amt = Val(MyAccvoucher(0)("Vouch_Amt") & "")

                    Sgst_Amt = Val(MyAccvoucher(0)("Ledger_Sgst_Amt"))
                    Cgst_Amt = Val(MyAccvoucher(0)("Ledger_Cgst_Amt"))
                    Igst_Amt = Val(MyAccvoucher(0)("Ledger_Igst_Amt"))

                    Dim Led_ID_Exp As Integer
                    ' The ledger is looked up by a name built from the rate, for example "Expenses
                    ' - 18%".
                    Led_ID_Exp = Get_Ledger_Code("Expenses - " & Gst_Perc & "%", "-5")

                    ' Opp_Led is reused for the expenses ledger. Here it becomes the plus side and
                    ' Led_id the minus side, the reverse of the first voucher.
                    Opp_Led = Led_ID_Exp
                    led_Code = led_Code & "," & Led_ID_Exp
                    ' Net expense is the amount less all three taxes, negated. Example: Vouch_Amt
                    ' 1180 with SGST 90, CGST 90 and IGST 0 gives -(1180 - 180) = -1000.
                    Exp_Amt = (Val(MyAccvoucher(0)("Vouch_Amt") & "") - (Sgst_Amt + Cgst_Amt + Igst_Amt)) * -1
                    led_Amt = led_Amt & "," & Exp_Amt

                    ' A positive IGST adds one IGST line. Otherwise the rate is halved for
                    ' separate SGST and CGST lines, so 18 gives "SGST - 9%" and "CGST - 9%". With
                    ' the example above the lists end as "Led_id,E,S,C" and "1180,-1000,-90,-90".
                    If Val(MyAccvoucher(0)("Ledger_Igst_Amt")) > 0 Then
                        Led_ID_Exp = Get_Ledger_Code("IGST - " & Gst_Perc & "%", "-30")
                        led_Code = led_Code & "," & Led_ID_Exp
                        led_Amt = led_Amt & "," & (Igst_Amt * -1)
                    Else
                        Led_ID_Exp = Get_Ledger_Code("SGST - " & Gst_Perc / 2 & "%", "-30")
                        led_Code = led_Code & "," & Led_ID_Exp
                        led_Amt = led_Amt & "," & (Sgst_Amt * -1)

                        Led_ID_Exp = Get_Ledger_Code("CGST - " & Gst_Perc / 2 & "%", "-30")
                        led_Code = led_Code & "," & Led_ID_Exp
                        led_Amt = led_Amt & "," & (Cgst_Amt * -1)

                    End If

                    With Voucher_Tran
                        .Voucher_No = Vouch_No
                        .Voucher_SNo = Vouch_Sno
                        .Voucher_Date = Dbldate
                        .Voucher_Tran_Type = VTran_Type
                        .Voucher_Tran_No = Prop_Acc_Tran_No
                        .Voucher_RefNo = Vouch_Ref_No
                        .Voucher_Ledger_Code_List = led_Code
                        .Voucher_Amt_List = led_Amt
                        .Voucher_Opp_Ledger_Code_Plus = Val(Opp_Led)
                        .Voucher_Opp_Ledger_Code_Minus = Val(Led_id)
                        .Voucher_DefEntry_Status = -1
                        ' Unlike the first voucher, the remarks here carry no Till_Name prefix.
                        .Voucher_Remarks = MyAccvoucher(0)("Vouch_Remarks") & ""
                        If PayRefNo <> "" Then
                            .Voucher_ChequeDate = CDate(PayRefDate)
                            .Voucher_ChequeNumber = PayRefNo
                        Else
                            .Voucher_ChequeDate = CDate("1900-01-01")
                            .Voucher_ChequeNumber = ""
                        End If
                        .Voucher_Comp_Code = Vouch_Comp
                        .Voucher_Loca_Code = Vouch_Loca
                        .Voucher_User_ID = Vouch_User_Id
                        .Voucher_Ctr_Code = Vouch_Ctr_Code

                        'Posting into Acc Voucher
                        Err_Msg = .Post_AccVoucher(Con)
                        If Err_Msg <> "" Then
                            Return Err_Msg
                        End If
                        ' The tax voucher number is recorded, but Tran_Voucher is not updated, so
                        ' Vouch_AccVouc_No keeps the first voucher's number.
                        Set_RefNum("Voucher Transaction", Vouch_No)
                    End With

                End If
            End If

            Return Err_Msg


        Catch ex As Exception
            ' Exceptions are turned into a returned message rather than rethrown, so callers must
            ' check the string.
            Return ex.Message
        Finally
            ' Finally also runs after the early returns, so the table is dropped on every path.
            MyAccvoucher.Dispose()
            Con.Remove_DataTable("Acc_Expenses", False)

        End Try
    End Function


    ''' <summary>
    ''' Posts one voucher that moves the amount from the row's ledger to the "Expense Purchase"
    ''' ledger. It uses the voucher number stored in the row, not a newly reserved one, and sends no
    ''' cheque details.
    ''' </summary>
    Private Function Process_ExpensesWith_Outstanding()
        Dim Trac As New Cls_Tran_Tracking

        Dim Err_Msg As String = String.Empty
        Dim Vouch_No, Vouch_Ref_No As Long
        Dim MyAccvoucher As DataView = New DataView

        Try

            'Fetch Details from Database
            Sql_FullQuery = "Sp_Acc_Expenses_With_Out"
            Con.Remove_DataTable("Sp_Acc_Expenses_With_Out", False)

            Con.Fill_DataSet_Sp(Sql_FullQuery, "Acc_Expenses_Out", "@Tran_No", "int", Val(Prop_Acc_Tran_No), False)
            MyAccvoucher = New DataView(Con_DataSet.Tables("Acc_Expenses_Out"), "", "", DataViewRowState.CurrentRows)

            If MyAccvoucher.Count > 0 Then
                Dim VTran_Type As Integer
                Dim BTran_Type As Integer
                Dim Led_id As Long = Val(MyAccvoucher(0)("ledger_code") & "")
                Dim Dbldate As Date = MyAccvoucher(0)("Vouch_Date")
                VTran_Type = Val(MyAccvoucher(0)("Out_Tran_Type") & "")
                BTran_Type = Val(MyAccvoucher(0)("Vouch_Book_Type") & "")

                Dim Vouch_Comp, Vouch_Loca As Integer
                Dim Vouch_User_Id, Vouch_Ctr_Code As String

                Vouch_Comp = Val(MyAccvoucher(0)("Vouch_Comp") & "")
                Vouch_Loca = Val(MyAccvoucher(0)("Vouch_Loca") & "")
                Vouch_User_Id = MyAccvoucher(0)("Vouch_User_Id") & ""
                Vouch_Ctr_Code = MyAccvoucher(0)("Vouch_Ctr_Code") & ""
                Dim Vouch_Sno As Integer = 1

                Dim Cled_Name As String = "Expense Purchase"
                Dim Cled_id As Long

                ' The contra ledger is found by its fixed name "Expense Purchase".
                Cled_id = Get_Ledger_Code(Cled_Name, -15)


                ' The voucher number comes from the fetched row rather than from Get_RefNum.
                Vouch_No = Val(MyAccvoucher(0)("Vouch_No") & "")
                Vouch_Ref_No = Val(MyAccvoucher(0)("Vouch_Ref_No") & "")

                Dim led_Code As String = ""
                Dim led_Amt As String = ""

                led_Code = Val(Led_id)
                led_Amt = Val(MyAccvoucher(0)("Vouch_Amt") & "")

                ' Each pass adds Cled_id and the first row's amount negated, reading row 0 every
                ' time. Example: Led_id 40, Cled_id 55 and amount 250 give "40,55" and "250,-250"
                ' for one row, and "40,55,55" and "250,-250,-250" for two rows.
                For Icount As Integer = 0 To MyAccvoucher.Count - 1
                    If led_Code <> "" Then
                        led_Code = led_Code & ","
                    End If

                    If led_Amt <> "" Then
                        led_Amt = led_Amt & ","
                    End If

                    led_Code = led_Code & Cled_id
                    led_Amt = led_Amt & Val(MyAccvoucher(0)("Vouch_Amt") & "") * -1
                Next

                With Voucher_Tran
                    .Voucher_No = Vouch_No
                    .Voucher_SNo = Vouch_Sno
                    .Voucher_Date = Dbldate
                    .Voucher_Tran_Type = VTran_Type
                    .Voucher_Tran_No = Prop_Acc_Tran_No
                    .Voucher_RefNo = Vouch_Ref_No
                    .Voucher_Ledger_Code_List = led_Code
                    .Voucher_Amt_List = led_Amt
                    ' Led_id is the plus side and the Expense Purchase ledger the minus side.
                    .Voucher_Opp_Ledger_Code_Plus = Val(Led_id)
                    .Voucher_Opp_Ledger_Code_Minus = Val(Cled_id)
                    .Voucher_DefEntry_Status = -1
                    .Voucher_Remarks = "Expense " & Till_Name & "/" & MyAccvoucher(0)("Vouch_Remarks") & ""
                    ' No cheque data is sent, so the sentinel date and an empty number are always
                    ' used.
                    .Voucher_ChequeDate = CDate("1900-01-01")
                    .Voucher_ChequeNumber = ""
                    .Voucher_Comp_Code = Vouch_Comp
                    .Voucher_Loca_Code = Vouch_Loca
                    .Voucher_User_ID = Vouch_User_Id
                    .Voucher_Ctr_Code = Vouch_Ctr_Code

                    'Posting into Acc Voucher
                    Err_Msg = .Post_AccVoucher(Con)
                    If Err_Msg <> "" Then
                        Return Err_Msg
                    End If
                End With

                'Updating in Tran Voucher Vouch_AccVouch_No
                Sql_FullQuery = "Update Tran_Voucher set Vouch_AccVouc_No = " & Vouch_No & " where Vouch_No = " & Prop_Acc_Tran_No
                Con.Execute(Sql_FullQuery)
                ' Records the row's own voucher number only after the post and the Tran_Voucher
                ' link succeed.
                Set_RefNum("Voucher Transaction", Vouch_No)
            End If

            Return Err_Msg

        Catch ex As Exception
            Return ex.Message
        Finally
            MyAccvoucher.Dispose()
            Con.Remove_DataTable("Acc_Expenses_Out", False)

        End Try

    End Function

    ''' <summary>
    ''' Posts an income voucher from the same procedure as expenses, with signs mirrored: Led_id at
    ''' +Vouch_Amt and each row's payment ledger negated. It has no tax voucher and no cheque-book
    ''' update.
    ''' </summary>
    Private Function Process_Income()
        Dim Err_Msg As String = String.Empty
        Dim Vouch_No, Vouch_Ref_No As Long
        Dim MyAccvoucher As DataView = New DataView
        Try

            'Fetch Details from Database
            Sql_FullQuery = "sp_acc_expenses"
            Con.Remove_DataTable("Acc_Income", False)

            Con.Fill_DataSet_Sp(Sql_FullQuery, "Acc_Income", "@Tran_No", "int", Val(Prop_Acc_Tran_No), False)
            MyAccvoucher = New DataView(Con_DataSet.Tables("Acc_Income"), "", "", DataViewRowState.CurrentRows)

            If MyAccvoucher.Count > 0 Then
                Dim Led_id As Long = Val(MyAccvoucher(0)("Vouch_ledger_code") & "")
                Dim Opp_Led As Long = Val(MyAccvoucher(0)("bill_paym_ledger") & "")
                Dim Dbldate As Date = MyAccvoucher(0)("Vouch_Date")
                Dim VTran_Type As Integer = Val(MyAccvoucher(0)("Vouch_Tran_Type") & "")
                Dim BTran_Type As Integer = Val(MyAccvoucher(0)("Vouch_Book_Type") & "")

                Dim Vouch_Comp, Vouch_Loca As Integer
                Dim Vouch_User_Id, Vouch_Ctr_Code As String
                Dim PayRefDate, PayRefNo As String

                Vouch_Comp = Val(MyAccvoucher(0)("Vouch_Comp") & "")
                Vouch_Loca = Val(MyAccvoucher(0)("Vouch_Loca") & "")
                Vouch_User_Id = MyAccvoucher(0)("User_Id") & ""
                Vouch_Ctr_Code = MyAccvoucher(0)("Ctr_Code") & ""

                PayRefDate = MyAccvoucher(0)("Bill_Paym_Ref_Date") & ""
                If PayRefDate = "" Then
                    PayRefDate = "1900-01-01"
                End If
                PayRefNo = MyAccvoucher(0)("Bill_Paym_Ref_Number") & ""

                Dim Vouch_Sno As Integer = 1

                ' A fresh number is taken here and recorded by Set_RefNum only after a successful
                ' post.
                Vouch_No = Get_RefNum("Voucher Transaction", True)
                Vouch_Ref_No = Val(MyAccvoucher(0)("Vouch_Ref_No") & "")

                Dim led_Code As String = ""
                Dim led_Amt As String = ""

                led_Code = Val(Led_id)
                ' Example: Led_id 101 and Vouch_Amt 500, with rows for ledger 7 at 300 and ledger
                ' 8 at 200, give "101,7,8" and "500,-300,-200".
                led_Amt = Val(MyAccvoucher(0)("Vouch_Amt") & "")

                For Icount As Integer = 0 To MyAccvoucher.Count - 1
                    If led_Code <> "" Then
                        led_Code = led_Code & ","
                    End If

                    If led_Amt <> "" Then
                        led_Amt = led_Amt & ","
                    End If

                    led_Code = led_Code & Val(MyAccvoucher(Icount)("bill_paym_ledger") & "")
                    led_Amt = led_Amt & Val(MyAccvoucher(Icount)("Bill_Paym_Amount") & "") * -1
                Next

                With Voucher_Tran
                    .Voucher_No = Vouch_No
                    .Voucher_SNo = Vouch_Sno
                    .Voucher_Date = Dbldate
                    .Voucher_Tran_Type = VTran_Type
                    .Voucher_Tran_No = Prop_Acc_Tran_No
                    .Voucher_RefNo = Vouch_Ref_No
                    .Voucher_Ledger_Code_List = led_Code
                    .Voucher_Amt_List = led_Amt
                    ' The payment ledger is the plus side and Led_id the minus side.
                    .Voucher_Opp_Ledger_Code_Plus = Val(Opp_Led)
                    .Voucher_Opp_Ledger_Code_Minus = Val(Led_id)
                    ' Income vouchers pass 1 here, against -1 for expenses.
                    .Voucher_DefEntry_Status = 1
                    .Voucher_Remarks = MyAccvoucher(0)("Vouch_Remarks") & ""
                    ' Cheque fields are sent only when a reference number exists. CDate parses the
                    ' stored date text, or the sentinel when the date was empty.
                    If PayRefNo <> "" Then
                        .Voucher_ChequeDate = CDate(PayRefDate)
                        .Voucher_ChequeNumber = PayRefNo
                    Else
                        .Voucher_ChequeDate = CDate("1900-01-01")
                        .Voucher_ChequeNumber = ""
                    End If

                    .Voucher_Comp_Code = Vouch_Comp
                    .Voucher_Loca_Code = Vouch_Loca
                    .Voucher_User_ID = Vouch_User_Id
                    .Voucher_Ctr_Code = Vouch_Ctr_Code

                    'Posting into Acc Voucher
                    Err_Msg = .Post_AccVoucher(Con)
                    ' On error, the Tran_Voucher link and Set_RefNum are skipped.
                    If Err_Msg <> "" Then
                        Return Err_Msg
                    End If
                End With

                'Updating in Tran Voucher Vouch_AccVouch_No
                Sql_FullQuery = "Update Tran_Voucher set Vouch_AccVouc_No = " & Vouch_No & " where Vouch_No = " & Prop_Acc_Tran_No
                Con.Execute(Sql_FullQuery)
                Set_RefNum("Voucher Transaction", Vouch_No)
            End If

            Return Err_Msg

        Catch ex As Exception
            ' Failures come back as the exception message, just as in the expense functions.
            Return ex.Message
        Finally
            ' The Acc_Income table is dropped on every exit path, including the early error
            ' return.
            MyAccvoucher.Dispose()
            Con.Remove_DataTable("Acc_Income", False)

        End Try

    End Function

End Class
