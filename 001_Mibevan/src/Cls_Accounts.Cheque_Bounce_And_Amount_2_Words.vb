' Posts the accounting voucher for a bounced cheque and turns amounts into Indian-style words in
' rupees and paise. Process_cheque_Bounce reads the bounce entries for the current transaction
' number into a temporary DataSet table and builds parallel ledger and amount lists from them. It
' fills Voucher_Tran and posts it, then saves the new voucher reference number only after the post
' succeeds. Cls_Amount_2_Words splits a number into paise, a last three-digit group and then
' two-digit groups, and names those groups with Thousand, Lakh, Crore, Arab and Kharab.
Imports Bp_Panel

Partial Public Class Cls_Accounts

    ''' <summary>
    ''' Callback signature for progress reports: the date range, the current date, the total count,
    ''' the current position and a message.
    ''' </summary>
    Public Delegate Sub StatusEventHandler(From_Date As DateTime, To_Date As DateTime, Cur_Date As DateTime, Total_Count As Integer, Current_Number As Integer, Message As String)
    Public Delegate Sub Process_CompletedEventHandler(Status As Boolean)

#Region "New"
#End Region

#Region "Property"

#Region "Code No"

#End Region

#End Region

    ''' <summary>
    ''' Returns an empty string when posting succeeds or when no bounce rows match, and otherwise
    ''' the posting error or exception message.
    ''' </summary>
    Private Function Process_cheque_Bounce() As String
        Dim tmp_Error As String = String.Empty
        Dim TmpDv_ChequeBounce As DataView = New DataView
        Try
            ' The join matches the cheque book entry to the outstanding entry by cheque number,
            ' party code and cheque-plus-bounce amount, so a cheque whose combined amount differs
            ' from Out_Amt gives no row.
            Sql = "select chq_ledger,chq_Party_code,Chq_no,(Chq_Amt+Chq_Bounce_Amt) As Chq_Amt,Chq_date,Out_Ref_No,Out_Date from out_customer With (nolock)"
            Sql += " inner join tran_chqbook_dtl With (nolock) on chq_no=out_ref_no and chq_party_code=out_cust_code and (chq_amt+Chq_Bounce_Amt)=Out_Amt"
            Sql += " where out_no=" & Val(Prop_Acc_Tran_No) & " and out_tran_type=" & Transaction_Type.Chq_Bounce

            ' Removes any leftover table of the same name before filling, so the view sees only
            ' this query's rows.
            Con.Remove_DataTable("Acc_Chq_bounce", False)
            Con.Fill_DataSet(Sql, "Acc_Chq_bounce", False)
            TmpDv_ChequeBounce = New DataView(Con_DataSet.Tables("Acc_Chq_bounce"), "", "", DataViewRowState.CurrentRows)
            If TmpDv_ChequeBounce.Count > 0 Then
                Dim TmpSubNarr_Tran_Ref_SNo As Integer
                Dim Tmp_AccVoucher_Tran_No As Long
                Dim Tmp_Tran_Ref_No As Long
                ' The party is the ledger with the plus side and the first row's cheque ledger is
                ' the one with the minus side.
                Dim TmpLedgerCodePlus As Long = Val(TmpDv_ChequeBounce(0)("Chq_Party_code") & "")
                Dim TmpLedgerCodeMinus As Long = Val(TmpDv_ChequeBounce(0)("Chq_Ledger") & "")
                Dim Tmp_Narration_Tran_Date As DateTime = Accounts_Ledger_Posting_Date
                Dim Tmp_SubNarr_Tran_Type As Integer = Transaction_Type.Chq_Bounce
                Dim Tmp_MultiCompany_Code As Integer = Multiple_Company_Code
                Dim Tmp_MultiLocation_Code As Integer = Multiple_Location_Code

                Dim Tmp_LoginID As String = Login_Id
                Dim Tmp_Till_Name As String = Till_Name
                Dim Tmp_ChequeDate As String = TmpDv_ChequeBounce(0)("chq_date") & ""
                ' Replaces the default posting date just set above, so the voucher is dated with
                ' the outstanding entry's Out_Date.
                Tmp_Narration_Tran_Date = CDate(TmpDv_ChequeBounce(0)("Out_Date") & "")
                ' A missing cheque date becomes 1900-01-01 so that CDate further down does not
                ' fail on an empty string.
                If Tmp_ChequeDate = "" Then Tmp_ChequeDate = "1900-01-01"
                Dim Tmp_ChequeNo As String = TmpDv_ChequeBounce(0)("Chq_No") & ""

                TmpSubNarr_Tran_Ref_SNo = 1
                ' Takes the next voucher number; it is saved by Set_RefNum only after the post
                ' succeeds.
                Tmp_Tran_Ref_No = Get_RefNum("Voucher Transaction", True)
                Tmp_AccVoucher_Tran_No = Val(TmpDv_ChequeBounce(0)("Out_Ref_No") & "")

                Dim Tmp_Ledger_Code_List As String = ""
                Dim Tmp_Amt_List As String = ""
                ' Both lists start with the party and the first row's amount negated, and the loop
                ' then appends every row. For one row with party 501, ledger 12 and amount 1000
                ' this gives "501,12" and "-1000,1000".
                Tmp_Ledger_Code_List = CStr(Val(TmpLedgerCodePlus))
                Tmp_Amt_List = CStr(Val(TmpDv_ChequeBounce(0)("Chq_Amt") & "") * -1)
                For i As Integer = 0 To TmpDv_ChequeBounce.Count - 1
                    If Tmp_Ledger_Code_List <> "" Then Tmp_Ledger_Code_List = Tmp_Ledger_Code_List & ","
                    If Tmp_Amt_List <> "" Then Tmp_Amt_List = Tmp_Amt_List & ","

                    Tmp_Ledger_Code_List = Tmp_Ledger_Code_List & Val(TmpDv_ChequeBounce(i)("Chq_Ledger") & "")
                    Tmp_Amt_List = Tmp_Amt_List & Val(TmpDv_ChequeBounce(i)("Chq_Amt") & "")
                Next

                With Voucher_Tran
                    .Voucher_No = Tmp_Tran_Ref_No
                    .Voucher_SNo = TmpSubNarr_Tran_Ref_SNo
                    .Voucher_Date = Tmp_Narration_Tran_Date
                    .Voucher_Tran_Type = Tmp_SubNarr_Tran_Type
                    .Voucher_Tran_No = CInt(Prop_Acc_Tran_No)
                    .Voucher_RefNo = Tmp_AccVoucher_Tran_No
                    .Voucher_Ledger_Code_List = Tmp_Ledger_Code_List
                    .Voucher_Amt_List = Tmp_Amt_List

                    .Voucher_Opp_Ledger_Code_Plus = Val(TmpLedgerCodePlus)
                    .Voucher_Opp_Ledger_Code_Minus = Val(TmpLedgerCodeMinus)
                    .Voucher_DefEntry_Status = 1

                    ' The deposit date is the raw chq_date value and the bounce date is the login
                    ' date.
                    .Voucher_Remarks = "Deposit Date: " & TmpDv_ChequeBounce(0)("Chq_Date") & " , Bounce Date: " & Login_Date & ""

                    ' With no cheque number, the voucher gets 1900-01-01 and an empty number
                    ' instead of the row's cheque date.
                    If Tmp_ChequeNo <> "" Then
                        .Voucher_ChequeDate = CDate(Tmp_ChequeDate)
                        .Voucher_ChequeNumber = Tmp_ChequeNo
                    Else
                        .Voucher_ChequeDate = CDate("1900-01-01")
                        .Voucher_ChequeNumber = ""
                    End If

                    .Voucher_Comp_Code = Tmp_MultiCompany_Code
                    .Voucher_Loca_Code = Tmp_MultiLocation_Code
                    .Voucher_User_ID = Tmp_LoginID
                    .Voucher_Ctr_Code = Tmp_Till_Name
                    ' A non-empty result means the post failed; returning here skips Set_RefNum,
                    ' so the reference number is not saved.
                    tmp_Error = .Post_AccVoucher(Con)

                    If tmp_Error <> "" Then Return tmp_Error
                End With

                Set_RefNum("Voucher Transaction", Tmp_Tran_Ref_No)
            End If

            Return tmp_Error
        Catch ex As Exception
            Return ex.Message
        Finally
            ' Runs on every path, so the temporary table never outlives the call.
            TmpDv_ChequeBounce.Dispose()
            Con.Remove_DataTable("Acc_Chq_bounce", False)
        End Try

    End Function

End Class

''' <summary>
''' Converts a number string into words such as "Rupees One Lakh Twenty Thousand Five Hundred and
''' Fifty Paise Only".
''' </summary>
Public Class Cls_Amount_2_Words
    Dim temp As Object
    Dim Rupees As String
    Dim Paisa As String
    Dim DecimalPlace As Object
    Dim iCount As Object
    Dim Hundreds As String
    Dim Words As String
    ''' <summary>
    ''' Only the even slots 0 to 8 are filled, and iCount steps by 2 over them; integer parts longer
    ''' than 13 digits index past the end and throw.
    ''' </summary>
    Dim place(9) As String
    ' String Manipulation to deal with the whole
    ' and decimal part of the number.
    ' Doesn't support very large numbers.
    Public Function ConvertNumberToWords(ByVal MyNumber As String, Optional Remove_Rupees_Word As Boolean = False) As String
        ' All working fields are reset at the start of each call, but they stay on the instance
        ' between calls.
        Rupees = "Rupees "
        If Remove_Rupees_Word = True Then Rupees = ""
        Words = ""
        place(0) = " Thousand "
        place(2) = " Lakh "
        place(4) = " Crore "
        place(6) = " Arab "
        place(8) = " Kharab "

        ' Str leaves a leading space that Trim removes; removing "-" means a negative amount is
        ' spoken as its absolute value.
        MyNumber = Trim(Str(MyNumber))
        MyNumber = Replace(MyNumber, "-", "")

        Paisa = ""
        ' For "1234.5", temp becomes "50" (padded to two digits), Paisa becomes " and Fifty
        ' Paise", and MyNumber becomes "1234".
        DecimalPlace = InStr(MyNumber, ".")
        ' Convert paisa and set MyNumber to Rupees, if there is a
        ' fractional part.
        If DecimalPlace > 0 Then
            temp = Left(Mid(MyNumber, DecimalPlace + 1) & "00", 2)
            Paisa = " and " & ConvertTens(temp) & " Paise"
            ' Truncate the paisa part away from the main number.
            MyNumber = Trim(Left(MyNumber, DecimalPlace - 1))
        End If

        ' Check for values less than 1000 (i.e. with zero thousands part.)
        Dim Tmp_Last2 As String = Right(MyNumber, 2)
        ' One or two digits skip the hundreds logic; "7" gives "Rupees Seven Only", while "0"
        ' gives "Rupees  Only" because ConvertDigit returns "" for zero.
        If Len(MyNumber) > 0 And Len(MyNumber) <= 2 Then
            If Len(Tmp_Last2) = 1 Then
                Words = ConvertDigit(Tmp_Last2)
                ConvertNumberToWords = Rupees & Words & Paisa & " Only"
                Exit Function
            ElseIf Len(Tmp_Last2) = 2 Then
                Words = ConvertTens(Tmp_Last2)
                ConvertNumberToWords = Rupees & Words & Paisa & " Only"
                Exit Function
            End If
        End If
        ' For "1234", Hundreds is "Two Hundred Thirty Four", and the loop then handles "1" with
        ' place(0), giving "One Thousand Two Hundred Thirty Four".
        Hundreds = ConvertHundreds(Right(MyNumber, 3))
        ' Insert thousands and more in reverse order.
        MyNumber = Left(MyNumber, Math.Max(Len(MyNumber) - 3, 0))
        iCount = 0
        Do While MyNumber <> ""
            ' Convert last 2 digits of MyNumber to words and insert
            ' the place name.
            temp = Right(MyNumber, 2)
            If Len(MyNumber) = 1 Then
                ' These strings are place names with no digits, meaning every lower group was
                ' zero; the bare names are dropped and only the new group is kept. For "100000", "
                ' Thousand " from the "00" group is replaced by "One Lakh ".
                If Trim(Words) = "Thousand" Or Trim(Words) = "Lakh  Thousand" Or Trim(Words) = "Lakh" Or Trim(Words) = "Crore" Or Trim(Words) = "Crore  Lakh  Thousand" Or Trim(Words) = "Arab  Crore  Lakh  Thousand" Or Trim(Words) = "Arab" Or Trim(Words) = "Kharab  Arab  Crore  Lakh  Thousand" Or Trim(Words) = "Kharab" Then
                    Words = ConvertDigit(temp) & place(iCount)
                    MyNumber = Left(MyNumber, Len(MyNumber) - 1)
                Else
                    Words = ConvertDigit(temp) & place(iCount) & Words
                    MyNumber = Left(MyNumber, Len(MyNumber) - 1)
                End If
            Else
                If Trim(Words) = "Thousand" Or Trim(Words) = "Lakh  Thousand" Or Trim(Words) = "Lakh" Or Trim(Words) = "Crore" Or Trim(Words) = "Crore  Lakh  Thousand" Or Trim(Words) = "Arab  Crore  Lakh  Thousand" Or Trim(Words) = "Arab" Then
                    Words = ConvertTens(temp) & place(iCount)
                    MyNumber = Left(MyNumber, Len(MyNumber) - 2)
                Else
                    ' A zero group at the Lakh, Crore or Arab place adds only a bare place name,
                    ' so it is skipped and Words stays as it was.
                    If Trim(ConvertTens(temp) & place(iCount)) = "Lakh" Or Trim(ConvertTens(temp) & place(iCount)) = "Crore" Or Trim(ConvertTens(temp) & place(iCount)) = "Arab" Then
                        Words = Words
                        MyNumber = Left(MyNumber, Len(MyNumber) - 2)
                    Else
                        Words = ConvertTens(temp) & place(iCount) & Words
                        MyNumber = Left(MyNumber, Len(MyNumber) - 2)
                    End If
                End If
            End If
            ' Each group after the first three digits is two digits wide, which moves to the next
            ' named place in the Indian grouping.
            iCount = iCount + 2
        Loop
        ' Hundreds is Nothing when the last three digits are zero, which concatenates as an empty
        ' string.
        ConvertNumberToWords = Rupees & Words & Hundreds & Paisa & " Only"
    End Function
    ''' <summary>
    ''' Returns Nothing for zero; otherwise it pads to three digits, so "205" gives "Two Hundred
    ''' Five" and "40" gives "Forty".
    ''' </summary>
    Private Function ConvertHundreds(ByVal MyNumber)
        Dim Result As String
        ' Exit if there is nothing to convert.
        If Val(MyNumber) = 0 Then Exit Function
        ' Append leading zeros to number.
        MyNumber = Right("000" & MyNumber, 3)
        ' Do we have a hundreds place digit to convert?
        If Left(MyNumber, 1) <> "0" Then
            ' The tens branch covers the ones digit through ConvertTens, so the ones digit is
            ' converted on its own only when the tens digit is 0.
            Result = ConvertDigit(Left(MyNumber, 1)) & " Hundred "
        End If
        ' Do we have a tens place digit to convert?
        If Mid(MyNumber, 2, 1) <> "0" Then
            Result = Result & ConvertTens(Mid(MyNumber, 2))
        Else
            ' If not, then convert the ones place digit.
            Result = Result & ConvertDigit(Mid(MyNumber, 3))
        End If
        ConvertHundreds = Trim(Result)
    End Function
    ''' <summary>
    ''' Expects two characters; a leading 1 gives a teen word, and otherwise the tens word with a
    ''' trailing space is followed by the ones digit ("07" gives "Seven", "40" gives "Forty ", "00"
    ''' gives "").
    ''' </summary>
    Private Function ConvertTens(ByVal MyTens)
        Dim myTens0 As String
        ' Is value between 10 and 19?
        If Val(Left(MyTens, 1)) = 1 Then
            Select Case Val(MyTens)
                Case 10
                    myTens0 = "Ten"
                Case 11
                    myTens0 = "Eleven"
                Case 12
                    myTens0 = "Twelve"
                Case 13
                    myTens0 = "Thirteen"
                Case 14
                    myTens0 = "Fourteen"
                Case 15
                    myTens0 = "Fifteen"
                Case 16
                    myTens0 = "Sixteen"
                Case 17
                    myTens0 = "Seventeen"
                Case 18
                    myTens0 = "Eighteen"
                Case 19
                    myTens0 = "Nineteen"
                Case Else
            End Select
        Else
            Select Case Val(Left(MyTens, 1))
                Case 2
                    myTens0 = "Twenty "
                Case 3
                    myTens0 = "Thirty "
                Case 4
                    myTens0 = "Forty "
                Case 5
                    myTens0 = "Fifty "
                Case 6
                    myTens0 = "Sixty "
                Case 7
                    myTens0 = "Seventy "
                Case 8
                    myTens0 = "Eighty "
                Case 9
                    myTens0 = "Ninety "
                Case Else
            End Select
            ' Convert ones place digit.
            myTens0 = myTens0 & ConvertDigit(Right(MyTens, 1))
        End If
        ConvertTens = myTens0
    End Function
    ''' <summary>
    ''' Gives words for 1 to 9 only; 0, blank or anything else gives "", which lets zero digits
    ''' disappear from the result.
    ''' </summary>
    Private Function ConvertDigit(ByVal MyDigit)
        Select Case Val(MyDigit)
            Case 1
                ConvertDigit = "One"
            Case 2
                ConvertDigit = "Two"
            Case 3
                ConvertDigit = "Three"
            Case 4
                ConvertDigit = "Four"
            Case 5
                ConvertDigit = "Five"
            Case 6
                ConvertDigit = "Six"
            Case 7
                ConvertDigit = "Seven"
            Case 8
                ConvertDigit = "Eight"
            Case 9
                ConvertDigit = "Nine"
            Case Else
                ConvertDigit = ""
        End Select
    End Function
End Class
