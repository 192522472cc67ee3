' Posts the accounting vouchers for one purchase invoice, identified by Prop_Acc_Tran_No.
' Process_Purchase loads the invoice rows through the sp_acc_purchase procedure. It builds two
' comma-joined parallel lists of ledger codes and signed amounts covering purchase lines, taxes,
' charges, discounts, the supplier and any additions or deductions, and hands them to the shared
' Voucher_Tran object for Post_AccVoucher. Separate two-entry vouchers follow for freight or
' packing owed to a payable ledger, and for a settlement voucher when Out_Paym_Type is 3. The last
' voucher number is then written to Tran_Purc_Head and passed to Set_RefNum; any posting message
' or exception is returned as text and stops the remaining steps.
Imports VeldeDex.ModCommon_Variables

Partial Public Class Cls_Accounts
#Region " Posting from Purchase Invoice "


    ''' <summary>
    ''' Returns an empty string when every voucher posts or when the procedure returns no rows,
    ''' otherwise the first non-empty message from Post_AccVoucher or the exception text; with no As
    ''' clause the result is typed Object, so callers receive a String inside it.
    ''' </summary>
    Private Function Process_Purchase()


        ' Holds the last Post_AccVoucher result; it stays empty unless a post reports something,
        ' which is how success is signalled to the caller.
        Dim VokPost As String = String.Empty

        ' Opposite ledgers handed to each voucher: in the main voucher Minus is the supplier code
        ' and Plus the first row's purchase ledger; each later voucher resets both for its own two
        ' entries.
        Dim TranDefLedMinus As Int64
        Dim TranDefLedPlus As Int64
        ' Parallel comma-joined lists where the n-th amount belongs to the n-th ledger code, so
        ' every block below appends to both together, adding a comma only when the list already
        ' has content.
        Dim LedgerCode_list As String
        Dim Amt_List As String
        Dim Dt2 As New DataView
        Dim i, SNo As Integer
        Dim DefLedCode As Int64
        Dim TranDt As Date
        Dim tranType, TranBookType As Integer

        Dim VokChequeDate As String
        Dim VokChequeno As String
        Dim VokCompCode, VokLocaCode As Integer
        Dim VokUserId As String
        Dim VokCtrCode As String

        Dim D1 As String
        Dim D_TaxLedger As Int64
        Dim D4 As Double
        Dim D5 As Double
        Dim D_SGSTAmt As Double
        Dim D_CGSTAmt As Double
        Dim D_RoundOff As Double
        Dim D2_Add As New DataView
        ' _Voucher_No is drawn once from the reference counter and raised only for the settlement
        ' voucher; _RefNo is the invoice's Purc_Ref_No.
        Dim _Voucher_No As Long
        Dim _RefNo As Long
        Try

            Sql_FullQuery = "sp_acc_purchase"
            ' Any earlier Acc_Purchase table is dropped before the fill so the view below reads
            ' only the rows returned for this transaction; the Finally block drops it again.
            Con.Remove_DataTable("Acc_Purchase", False)
            Con.Fill_DataSet_Sp(Sql_FullQuery, "Acc_Purchase", "@Tran_No", "int", Val(Prop_Acc_Tran_No), False)

            ' Header fields such as dates, supplier, payable ledgers and manual amounts are read
            ' from row 0 only, while rate, type and line amounts are read per row.
            Dt2 = New DataView(Con_DataSet.Tables("Acc_Purchase"), "", "", DataViewRowState.CurrentRows)

            ' With no rows nothing is posted, no voucher number is drawn and the empty VokPost is
            ' returned.
            If Dt2.Count > 0 Then

                _Voucher_No = Get_RefNum("Voucher Transaction", True)
                ' Joining the column value with an empty string before Val turns DBNull or blank
                ' into 0 rather than throwing; every column read below uses the same pattern.
                _RefNo = Val(Dt2(0).Item("Purc_Ref_No") & "")

                LedgerCode_list = ""
                Amt_List = ""
                DefLedCode = Val(Dt2(0).Item("purc_dist_code") & "")
                ' The supplier code is the Minus opposite ledger of the main voucher and also its
                ' last regular entry, before any additions and deductions.
                TranDefLedMinus = DefLedCode

                ' First pass: one purchase-ledger entry per row, named from tax regime, Purc_Type
                ' and rate, carrying the row's basic amount as a negative value.
                For i = 0 To Dt2.Count - 1
                    SNo = i + 1

                    D1 = "Purchase"

                    ' The regime is decided from row 0's Purc_Date against the fixed cutoff, for
                    ' every row; before it type 2 marks CST, on or after it type 2 marks IGST.
                    If CDate(Dt2(0).Item("Purc_Date")).Date < New Date(2017, 7, 1) Then
                        If Dt2(i).Item("Purc_Type") = 2 Then
                            D1 = D1 & " CST"
                        End If
                    Else
                        If Dt2(i).Item("Purc_Type") = 2 Then
                            D1 = D1 & " IGST"
                        End If
                    End If

                    ' Name examples after the cutoff: type 2 at 18 gives "Purchase IGST - 18%",
                    ' type 1 at 12 gives "Purchase - 12%", and type 1 at a zero rate gives
                    ' "Purchase non tax".
                    If Val(Dt2(i).Item("Purc_Vat_Perc") & "") = 0 Then
                        D1 = D1 & " non tax"
                    Else
                        D1 = D1 & " - " & Val(Dt2(i).Item("Purc_Vat_Perc") & "") & "%"
                    End If

                    ' Get_Ledger_Code resolves the ledger by this built name and the given second
                    ' argument; the code found for the first row becomes the Plus opposite ledger.
                    D_TaxLedger = Get_Ledger_Code(D1, "-14")
                    If i = 0 Then
                        TranDefLedPlus = D_TaxLedger
                    End If

                    ' Reset for each row so a row without the SGST/CGST split does not inherit the
                    ' previous row's rounding.
                    D_RoundOff = 0
                    D_SGSTAmt = 0
                    D_CGSTAmt = 0

                    D4 = Val(Dt2(i).Item("Purc_Basic_Amt") & "")

                    ' Only split-tax rows, on or after the cutoff and not type 2, adjust the basic
                    ' amount, because only their SGST and CGST entries are posted in rounded form
                    ' in the second pass.
                    If CDate(Dt2(0).Item("Purc_Date")).Date >= New Date(2017, 7, 1) And Dt2(i).Item("Purc_Type") <> 2 Then

                        D_SGSTAmt = Val(Dt2(i).Item("Purc_SGST_Amt") & "")
                        D_CGSTAmt = Val(Dt2(i).Item("Purc_CGST_Amt") & "")

                        ' D_RoundOff is the total change made by rounding both halves, and
                        ' subtracting it keeps the row total unchanged: with basic 100 and SGST
                        ' and CGST of 4.995 each, if roundedoff returns 5.00 for both, D_RoundOff
                        ' is 0.01 and 99.99 is posted beside 5.00 and 5.00, still 109.99.
                        D_RoundOff = Val(roundedoff(1, D_SGSTAmt, 3)) - Val(D_SGSTAmt)
                        D_RoundOff = D_RoundOff + Val(roundedoff(1, D_CGSTAmt, 3)) - Val(D_CGSTAmt)

                        D4 = D4 - Val(D_RoundOff)

                    End If


                    If LedgerCode_list <> "" Then LedgerCode_list = LedgerCode_list & ","
                    If Amt_List <> "" Then Amt_List = Amt_List & ","
                    ' The negative sign marks the purchase side; the supplier entry added later
                    ' carries the positive net amount.
                    LedgerCode_list = LedgerCode_list & D_TaxLedger
                    Amt_List = Amt_List & D4 * -1

                Next

                'For Vat, Cst, Igst, Sgst, Cgst
                For i = 0 To Dt2.Count - 1
                    ' Second pass adds tax-ledger entries only for rows with a positive rate;
                    ' zero-rate rows contribute just their purchase line.
                    If Val(Dt2(i).Item("Purc_Vat_Perc") & "") > 0 Then

                        ' Before the cutoff each taxed row adds one VAT or CST entry carrying
                        ' Purc_Vat_Amt, e.g. type 2 at 2 gives "CST - 2%".
                        If CDate(Dt2(0).Item("Purc_Date")).Date < New Date(2017, 7, 1) Then
                            D1 = "VAT"

                            If Dt2(i).Item("Purc_Type") = 2 Then
                                D1 = "CST"
                            End If
                            D1 = D1 & " - " & Val(Dt2(i).Item("Purc_Vat_Perc") & "") & "%"

                            D_TaxLedger = Get_Ledger_Code(D1, "-30")
                            If LedgerCode_list <> "" Then LedgerCode_list = LedgerCode_list & ","
                            If Amt_List <> "" Then Amt_List = Amt_List & ","
                            LedgerCode_list = LedgerCode_list & D_TaxLedger
                            Amt_List = Amt_List & (Val(Dt2(i).Item("Purc_Vat_Amt") & "")) * -1

                        Else
                            ' On or after the cutoff, type 2 posts one IGST entry at the full rate
                            ' with the unrounded Purc_Vat_Amt; other types post SGST and CGST
                            ' entries at half the rate each, e.g. 18 gives "SGST - 9%" and "CGST -
                            ' 9%", with amounts passed through roundedoff to match the adjustment
                            ' made in the first pass.
                            D1 = "SGST"

                            If Dt2(i).Item("Purc_Type") = 2 Then
                                D1 = "IGST"
                            End If

                            If Dt2(i).Item("Purc_Type") = 2 Then
                                D1 = D1 & " - " & Val(Dt2(i).Item("Purc_Vat_Perc") & "") & "%"
                            Else
                                D1 = D1 & " - " & Val(Dt2(i).Item("Purc_Vat_Perc") & "") / 2 & "%"
                            End If

                            D_TaxLedger = Get_Ledger_Code(D1, "-30")
                            If LedgerCode_list <> "" Then LedgerCode_list = LedgerCode_list & ","
                            If Amt_List <> "" Then Amt_List = Amt_List & ","
                            LedgerCode_list = LedgerCode_list & D_TaxLedger

                            If (Dt2(i).Item("Purc_Type") = 2) Then
                                Amt_List = Amt_List & (Val(Dt2(i).Item("Purc_Vat_Amt") & "")) * -1
                            Else
                                Amt_List = Amt_List & Val(roundedoff(1, Val(Dt2(i).Item("Purc_SGST_Amt") & ""), 3)) * -1
                            End If


                            If (Dt2(i).Item("Purc_Type") = 2) Then
                                'Do Nothing
                            Else
                                ' CGST is appended right after its SGST partner, so each split row
                                ' adds two consecutive pairs to the lists.
                                D1 = "CGST"

                                D1 = D1 & " - " & Val(Dt2(i).Item("Purc_Vat_Perc") & "") / 2 & "%"

                                D_TaxLedger = Get_Ledger_Code(D1, "-30")
                                If LedgerCode_list <> "" Then LedgerCode_list = LedgerCode_list & ","
                                If Amt_List <> "" Then Amt_List = Amt_List & ","
                                LedgerCode_list = LedgerCode_list & D_TaxLedger
                                Amt_List = Amt_List & Val(roundedoff(1, Val(Dt2(i).Item("Purc_CGST_Amt") & ""), 3)) * -1
                            End If

                        End If

                    End If
                Next

                'Cess Amt
                D5 = Val(Dt2.Table.Compute("sum(Purc_Cess_Amt)", "") & "")

                ' Compute sums the column over the whole table; an all-null column yields DBNull,
                ' which the Val pattern turns into 0 so the entry is skipped, and each charge
                ' below is likewise posted only when its total is non-zero.
                If Val(D5) <> 0 Then
                    D_TaxLedger = Get_Ledger_Code("Cess Amount", "-30")
                    If LedgerCode_list <> "" Then LedgerCode_list = LedgerCode_list & ","
                    If Amt_List <> "" Then Amt_List = Amt_List & ","
                    LedgerCode_list = LedgerCode_list & D_TaxLedger
                    Amt_List = Amt_List & (Val(D5)) * -1
                End If

                'Additional Cess Amt
                D5 = Val(Dt2.Table.Compute("sum(Purc_AddlCess_Amt)", "") & "")
                If Val(D5) <> 0 Then
                    D_TaxLedger = Get_Ledger_Code("Additional Cess Amount", "-30")
                    If LedgerCode_list <> "" Then LedgerCode_list = LedgerCode_list & ","
                    If Amt_List <> "" Then Amt_List = Amt_List & ","
                    LedgerCode_list = LedgerCode_list & D_TaxLedger
                    Amt_List = Amt_List & (Val(D5)) * -1
                End If

                'Levy Tax Amount
                D5 = Val(Dt2.Table.Compute("sum(Purc_LevyTax_Amt)", "") & "")
                If Val(D5) <> 0 Then
                    D_TaxLedger = Get_Ledger_Code("LevyTax Amount", "-30")
                    If LedgerCode_list <> "" Then LedgerCode_list = LedgerCode_list & ","
                    If Amt_List <> "" Then Amt_List = Amt_List & ","
                    LedgerCode_list = LedgerCode_list & D_TaxLedger
                    Amt_List = Amt_List & (Val(D5)) * -1
                End If

                'Freight Amount
                D5 = Val(Dt2.Table.Compute("sum(Purc_Freight_Amt)", "") & "")
                ' Freight joins the main voucher only when no payable ledger is set; otherwise it
                ' is posted later in its own voucher against Purc_Freight_Payable, so it never
                ' lands in both.
                If (Not Val(D5) = 0) And (Val(Dt2(0).Item("Purc_Freight_Payable") & "") = 0) Then
                    D_TaxLedger = Get_Ledger_Code("Freight Amount", "-8")
                    If LedgerCode_list <> "" Then LedgerCode_list = LedgerCode_list & ","
                    If Amt_List <> "" Then Amt_List = Amt_List & ","
                    LedgerCode_list = LedgerCode_list & D_TaxLedger
                    Amt_List = Amt_List & (Val(D5)) * -1
                End If

                'Packing Amount
                D5 = Val(Dt2.Table.Compute("sum(Purc_Packing_Amt)", "") & "")
                ' Not applies to the comparison before And, so this reads the same as the freight
                ' test: non-zero packing and no packing payable ledger.
                If Not Val(D5) = 0 And Val(Dt2(0).Item("Purc_Packing_Payable") & "") = 0 Then
                    D_TaxLedger = Get_Ledger_Code("Packing Amount", "-8")
                    If LedgerCode_list <> "" Then LedgerCode_list = LedgerCode_list & ","
                    If Amt_List <> "" Then Amt_List = Amt_List & ","
                    LedgerCode_list = LedgerCode_list & D_TaxLedger
                    Amt_List = Amt_List & (Val(D5)) * -1
                End If

                ' Round-off is a row 0 header value and, like the charges, is appended with its
                ' sign flipped, so a negative round-off is listed as positive.
                If Not Val(Dt2(0).Item("Purc_Round_Off_Amt") & "") = 0 Then
                    D_TaxLedger = Get_Ledger_Code("Purchase RoundOff", "-9")
                    If LedgerCode_list <> "" Then LedgerCode_list = LedgerCode_list & ","
                    If Amt_List <> "" Then Amt_List = Amt_List & ","
                    LedgerCode_list = LedgerCode_list & D_TaxLedger
                    Amt_List = Amt_List & (Val(Dt2(0).Item("Purc_Round_Off_Amt") & "")) * -1
                End If

                'If sales or purchase anything with discount
                D5 = Val(Dt2.Table.Compute("sum(Purc_Disc_Amt)", "") & "")
                ' Discounts are appended with a positive sign, the same side as the supplier
                ' entry, while charges, taxes and additions are negative.
                If Not Val(D5) = 0 Then
                    D_TaxLedger = Get_Ledger_Code("Discount Received", "-9")
                    If LedgerCode_list <> "" Then LedgerCode_list = LedgerCode_list & ","
                    If Amt_List <> "" Then Amt_List = Amt_List & ","
                    LedgerCode_list = LedgerCode_list & D_TaxLedger
                    Amt_List = Amt_List & (Val(D5))
                End If

                'Manual Discount Amount
                D5 = Val(Dt2(0).Item("Purc_Manual_Disc1_Amt") & "")
                ' The three manual discounts are header values from row 0; the third is posted to
                ' the ledger named "Gondola Discount Amount" rather than a numbered one.
                If Not Val(D5) = 0 Then
                    D_TaxLedger = Get_Ledger_Code("Manual Discount_1 Amount", "-9")
                    If LedgerCode_list <> "" Then LedgerCode_list = LedgerCode_list & ","
                    If Amt_List <> "" Then Amt_List = Amt_List & ","
                    LedgerCode_list = LedgerCode_list & D_TaxLedger
                    Amt_List = Amt_List & (Val(D5))
                End If

                D5 = Val(Dt2(0).Item("Purc_Manual_Disc2_Amt") & "")
                If Not Val(D5) = 0 Then
                    D_TaxLedger = Get_Ledger_Code("Manual Discount_2 Amount", "-9")
                    If LedgerCode_list <> "" Then LedgerCode_list = LedgerCode_list & ","
                    If Amt_List <> "" Then Amt_List = Amt_List & ","
                    LedgerCode_list = LedgerCode_list & D_TaxLedger
                    Amt_List = Amt_List & (Val(D5))
                End If

                D5 = Val(Dt2(0).Item("Purc_Manual_Disc3_Amt") & "")
                If Not Val(D5) = 0 Then
                    D_TaxLedger = Get_Ledger_Code("Gondola Discount Amount", "-9")
                    If LedgerCode_list <> "" Then LedgerCode_list = LedgerCode_list & ","
                    If Amt_List <> "" Then Amt_List = Amt_List & ","
                    LedgerCode_list = LedgerCode_list & D_TaxLedger
                    Amt_List = Amt_List & (Val(D5))
                End If

                'Additional Amount
                D5 = Val(Dt2(0).Item("Purc_Manual_Add1_Amt") & "")
                ' Manual additions mirror the manual discounts but are appended negative.
                If Not Val(D5) = 0 Then
                    D_TaxLedger = Get_Ledger_Code("Manual Addition1 Amount", "-8")
                    If LedgerCode_list <> "" Then LedgerCode_list = LedgerCode_list & ","
                    If Amt_List <> "" Then Amt_List = Amt_List & ","
                    LedgerCode_list = LedgerCode_list & D_TaxLedger
                    Amt_List = Amt_List & (Val(D5)) * -1
                End If

                D5 = Val(Dt2(0).Item("Purc_Manual_Add2_Amt") & "")
                If Not Val(D5) = 0 Then
                    D_TaxLedger = Get_Ledger_Code("Manual Addition2 Amount", "-8")
                    If LedgerCode_list <> "" Then LedgerCode_list = LedgerCode_list & ","
                    If Amt_List <> "" Then Amt_List = Amt_List & ","
                    LedgerCode_list = LedgerCode_list & D_TaxLedger
                    Amt_List = Amt_List & (Val(D5)) * -1
                End If

                D5 = Val(Dt2(0).Item("Purc_Manual_Add3_Amt") & "")
                If Not Val(D5) = 0 Then
                    D_TaxLedger = Get_Ledger_Code("Manual Addition3 Amount", "-8")
                    If LedgerCode_list <> "" Then LedgerCode_list = LedgerCode_list & ","
                    If Amt_List <> "" Then Amt_List = Amt_List & ","
                    LedgerCode_list = LedgerCode_list & D_TaxLedger
                    Amt_List = Amt_List & (Val(D5)) * -1
                End If

                'TCS Amount
                D5 = Val(Dt2.Table.Compute("sum(Purc_Tcs_Amt)", "") & "")
                ' TCS and excise totals are summed over all rows and posted negative like the
                ' taxes.
                If Not Val(D5) = 0 Then
                    D_TaxLedger = Get_Ledger_Code("Tcs Amount", "-30")
                    If LedgerCode_list <> "" Then LedgerCode_list = LedgerCode_list & ","
                    If Amt_List <> "" Then Amt_List = Amt_List & ","
                    LedgerCode_list = LedgerCode_list & D_TaxLedger
                    Amt_List = Amt_List & (Val(D5)) * -1
                End If

                'ExciseDuty Amount
                D5 = Val(Dt2.Table.Compute("sum(Purc_ExDuty_Amt)", "") & "")
                If Not Val(D5) = 0 Then
                    D_TaxLedger = Get_Ledger_Code("ExciseDuty Amount", "-30")
                    If LedgerCode_list <> "" Then LedgerCode_list = LedgerCode_list & ","
                    If Amt_List <> "" Then Amt_List = Amt_List & ","
                    LedgerCode_list = LedgerCode_list & D_TaxLedger
                    Amt_List = Amt_List & (Val(D5)) * -1
                End If

                ' The supplier entry closes the regular list with the positive net amount, raised
                ' by Add_Amount when it is non-zero so the addition and deduction rows can follow;
                ' e.g. net 1000 and Add_Amount 50 give 1050.
                D_TaxLedger = Val(Dt2(0).Item("purc_dist_code") & "")
                If LedgerCode_list <> "" Then LedgerCode_list = LedgerCode_list & ","
                If Amt_List <> "" Then Amt_List = Amt_List & ","
                LedgerCode_list = LedgerCode_list & D_TaxLedger

                If Val(Dt2(0).Item("Add_Amount") & "") <> 0 Then
                    Amt_List = Amt_List & Val(Dt2(0).Item("Purc_Net_Amt") & "") + Val(Dt2(0).Item("Add_Amount") & "")
                Else
                    Amt_List = Amt_List & Val(Dt2(0).Item("Purc_Net_Amt") & "")
                End If

                'Additions and Deductions
                If Val(Dt2(0).Item("Add_Amount") & "") <> 0 Then
                    ' Each addition or deduction row is joined to its ledger so the parent ledger
                    ' name can decide the sign.
                    Sql = "Select Mad_Purc_no,Mad_Amount,Ledger_code,Ledger_NAme,LEdger_Parent_Name,MAd_IsAdd From Tran_Purc_Head_Add_Deduction With (nolock)"
                    Sql = Sql & " inner join mast_Acc_Ledger With (nolock) on Ledger_code=Mad_Code"
                    ' Val returns a number, so only numeric text is concatenated into the
                    ' statement.
                    Sql = Sql & " Where Mad_Purc_No=" & Val(Prop_Acc_Tran_No)
                    Con.Remove_DataTable("Acc_Purc_Add_Ded", False)
                    Con.Fill_DataSet(Sql, "Acc_Purc_Add_Ded", False)
                    D2_Add = New DataView(Con.Con_DataSet.Tables("Acc_Purc_Add_Ded"), "", "", DataViewRowState.CurrentRows)
                    If D2_Add.Count > 0 Then
                        For i = 0 To D2_Add.Count - 1
                            D_TaxLedger = Val(D2_Add(i).Item("Ledger_Code") & "")
                            If LedgerCode_list <> "" Then LedgerCode_list = LedgerCode_list & ","
                            If Amt_List <> "" Then Amt_List = Amt_List & ","
                            LedgerCode_list = LedgerCode_list & D_TaxLedger
                            ' The parent name is compared case-insensitively by upper-casing both
                            ' sides; deductions are positive like discounts and additions negative
                            ' like charges, e.g. a deduction of 20 appends 20 and an addition of
                            ' 30 appends -30.
                            If D2_Add(i).Item("Ledger_Parent_NAme").ToString.ToUpper = "Purchase Deduction".ToUpper Then
                                Amt_List = Amt_List & Val(D2_Add(i).Item("Mad_Amount") & "")
                            ElseIf D2_Add(i).Item("Ledger_Parent_NAme").ToString.ToUpper = "Purchase Addition".ToUpper Then
                                Amt_List = Amt_List & Val(D2_Add(i).Item("Mad_Amount") & "") * -1
                            End If
                        Next
                    End If
                End If

                ' These values are assigned to Voucher_Tran only for the main voucher; the later
                ' vouchers do not set date, transaction type, number, reference, company,
                ' location, user or counter again and rely on what the object still holds.
                TranDt = CDate(Dt2(0).Item("Purc_Date"))
                tranType = Val(Dt2(0).Item("Out_Tran_Type") & "")
                TranBookType = Val(Dt2(0).Item("Purc_Book_Type") & "")

                VokCompCode = Val(Dt2(0).Item("Purc_Comp") & "")
                VokLocaCode = Val(Dt2(0).Item("Purc_Loca") & "")
                VokUserId = Dt2(0).Item("User_Id") & ""
                VokCtrCode = Dt2(0).Item("Ctr_Code") & ""
                ' VokChequeno is set empty just below, so the cheque branch further down always
                ' takes the placeholder values.
                If VokChequeDate = "" Then VokChequeDate = "1900-01-01"
                VokChequeno = ""

                With Voucher_Tran
                    .Voucher_No = _Voucher_No
                    .Voucher_Date = TranDt
                    .Voucher_Tran_Type = tranType
                    .Voucher_Tran_No = Prop_Acc_Tran_No
                    .Voucher_RefNo = _RefNo
                    .Voucher_Ledger_Code_List = LedgerCode_list
                    .Voucher_Amt_List = Amt_List
                    .Voucher_Opp_Ledger_Code_Plus = Val(TranDefLedPlus)
                    .Voucher_Opp_Ledger_Code_Minus = Val(TranDefLedMinus)
                    ' Status 1 is used for the main, freight and packing vouchers and -1 for the
                    ' settlement voucher.
                    .Voucher_DefEntry_Status = 1
                    ' Remarks combine the invoice date formatted dd/MM/yyyy, invoice number and
                    ' Purc_Ref_No, with the free-text remarks added on a new line when present.
                    .Voucher_Remarks = "Inv Dt : " & Format(Dt2(0).Item("Purc_Inv_Dt"), "dd/MM/yyyy") & ", Inv_No : " & Dt2(0).Item("Purc_Inv_No") & ", Grn_No : " & Dt2(0).Item("Purc_Ref_No") & ""
                    If Trim(Dt2(0).Item("Purc_Remarks") & "") <> "" Then
                        .Voucher_Remarks = .Voucher_Remarks & vbLf & Trim(Dt2(0).Item("Purc_Remarks") & "")
                    End If
                    If VokChequeno <> "" Then
                        .Voucher_ChequeDate = VokChequeDate
                        .Voucher_ChequeNumber = VokChequeno
                    Else
                        .Voucher_ChequeDate = "1900-01-01"
                        .Voucher_ChequeNumber = ""
                    End If
                    .Voucher_Comp_Code = VokCompCode
                    .Voucher_Loca_Code = VokLocaCode
                    .Voucher_User_ID = VokUserId
                    .Voucher_Ctr_Code = VokCtrCode
                    ' A non-empty result returns at once: the later vouchers, the head update and
                    ' Set_RefNum are skipped, so the counter is not advanced for this attempt.
                    VokPost = .Post_AccVoucher(Con)
                    If VokPost <> "" Then Return VokPost
                End With

                'for freight payable and packing payable **********

                D5 = Val(Dt2.Table.Compute("sum(Purc_Freight_Amt)", "") & "")
                ' Freight with a payable ledger gets its own two-entry voucher: freight negative
                ' and the payable ledger positive by the same total, with the payable ledger as
                ' Minus and the freight ledger as Plus; Voucher_No is not reassigned, so it shares
                ' the main voucher's number.
                If (Not Val(D5) = 0) And (Not Val(Dt2(0).Item("Purc_Freight_Payable") & "") = 0) Then
                    LedgerCode_list = ""
                    Amt_List = ""
                    DefLedCode = Val(Dt2(0).Item("Purc_Freight_Payable") & "")
                    TranDefLedMinus = DefLedCode

                    D_TaxLedger = Get_Ledger_Code("Freight Amount", "-8")
                    If LedgerCode_list <> "" Then LedgerCode_list = LedgerCode_list & ","
                    If Amt_List <> "" Then Amt_List = Amt_List & ","
                    LedgerCode_list = LedgerCode_list & D_TaxLedger
                    Amt_List = Amt_List & (Val(D5)) * -1
                    TranDefLedPlus = D_TaxLedger

                    D_TaxLedger = Val(Dt2(0).Item("Purc_Freight_Payable") & "")
                    If LedgerCode_list <> "" Then LedgerCode_list = LedgerCode_list & ","
                    If Amt_List <> "" Then Amt_List = Amt_List & ","
                    LedgerCode_list = LedgerCode_list & D_TaxLedger
                    Amt_List = Amt_List & (Val(D5))

                    With Voucher_Tran
                        .Voucher_Ledger_Code_List = LedgerCode_list
                        .Voucher_Amt_List = Amt_List
                        .Voucher_Opp_Ledger_Code_Plus = Val(TranDefLedPlus)
                        .Voucher_Opp_Ledger_Code_Minus = Val(TranDefLedMinus)
                        .Voucher_DefEntry_Status = 1
                        .Voucher_Remarks = "Inv Dt : " & Format(Dt2(0).Item("Purc_Inv_Dt"), "dd/MM/yyyy") & ", Inv_No : " & Dt2(0).Item("Purc_Inv_No") & ""
                        .Voucher_Remarks = .Voucher_Remarks & "" & vbLf & "Freight payable"
                        .Voucher_ChequeDate = "1900-01-01"
                        .Voucher_ChequeNumber = ""
                        VokPost = .Post_AccVoucher(Con)
                        If VokPost <> "" Then Return VokPost
                    End With

                End If

                ' Packing follows the same two-entry pattern as freight, against
                ' Purc_Packing_Payable.
                D5 = Val(Dt2.Table.Compute("sum(Purc_Packing_Amt)", "") & "")
                If Not Val(D5) = 0 And Not Val(Dt2(0).Item("Purc_Packing_Payable") & "") = 0 Then

                    LedgerCode_list = ""
                    Amt_List = ""
                    DefLedCode = Val(Dt2(0).Item("Purc_Packing_Payable") & "")
                    TranDefLedMinus = DefLedCode

                    D_TaxLedger = Get_Ledger_Code("Packing Amount", "-8")
                    If LedgerCode_list <> "" Then LedgerCode_list = LedgerCode_list & ","
                    If Amt_List <> "" Then Amt_List = Amt_List & ","
                    LedgerCode_list = LedgerCode_list & D_TaxLedger
                    Amt_List = Amt_List & (Val(D5)) * -1
                    TranDefLedPlus = D_TaxLedger

                    D_TaxLedger = Val(Dt2(0).Item("Purc_Packing_Payable") & "")
                    If LedgerCode_list <> "" Then LedgerCode_list = LedgerCode_list & ","
                    If Amt_List <> "" Then Amt_List = Amt_List & ","
                    LedgerCode_list = LedgerCode_list & D_TaxLedger
                    Amt_List = Amt_List & (Val(D5))

                    With Voucher_Tran
                        .Voucher_Ledger_Code_List = LedgerCode_list
                        .Voucher_Amt_List = Amt_List
                        .Voucher_Opp_Ledger_Code_Plus = Val(TranDefLedPlus)
                        .Voucher_Opp_Ledger_Code_Minus = Val(TranDefLedMinus)
                        .Voucher_DefEntry_Status = 1
                        .Voucher_Remarks = "Inv Dt : " & Format(Dt2(0).Item("Purc_Inv_Dt"), "dd/MM/yyyy") & ", Inv_No : " & Dt2(0).Item("Purc_Inv_No") & ""
                        .Voucher_Remarks = .Voucher_Remarks & "" & vbLf & "Packing payable"
                        .Voucher_ChequeDate = "1900-01-01"
                        .Voucher_ChequeNumber = ""
                        VokPost = .Post_AccVoucher(Con)
                        If VokPost <> "" Then Return VokPost
                    End With

                End If

                ' D5 is the invoice net without Add_Amount, the amount the settlement voucher
                ' moves off the supplier.
                D5 = Val(Dt2(0).Item("Purc_Net_Amt") & "")
                'Cash Purchase
                If Val(Dt2(0).Item("Out_Paym_Type") & "") = 3 Then
                    ' When Out_Paym_Type is 3 the next voucher number is used, and the lists are
                    ' rebuilt with the supplier negative and ledger 10000001 positive by the net
                    ' amount, the supplier as Plus and 10000001 as Minus.
                    _Voucher_No = _Voucher_No + 1

                    LedgerCode_list = ""
                    Amt_List = ""
                    DefLedCode = 10000001
                    TranDefLedMinus = DefLedCode

                    D_TaxLedger = Val(Dt2(0).Item("purc_dist_code") & "")
                    If LedgerCode_list <> "" Then LedgerCode_list = LedgerCode_list & ","
                    If Amt_List <> "" Then Amt_List = Amt_List & ","
                    LedgerCode_list = LedgerCode_list & D_TaxLedger
                    Amt_List = Amt_List & (Val(D5)) * -1
                    TranDefLedPlus = D_TaxLedger

                    D_TaxLedger = 10000001
                    If LedgerCode_list <> "" Then LedgerCode_list = LedgerCode_list & ","
                    If Amt_List <> "" Then Amt_List = Amt_List & ","
                    LedgerCode_list = LedgerCode_list & D_TaxLedger
                    Amt_List = Amt_List & (Val(D5))

                    With Voucher_Tran
                        .Voucher_No = _Voucher_No
                        ' The transaction type is 10 when the purchase's Out_Tran_Type is 1 and 32
                        ' otherwise.
                        If tranType = 1 Then
                            .Voucher_Tran_Type = 10
                        Else
                            .Voucher_Tran_Type = 32
                        End If
                        .Voucher_Ledger_Code_List = LedgerCode_list
                        .Voucher_Amt_List = Amt_List
                        .Voucher_Opp_Ledger_Code_Plus = Val(TranDefLedPlus)
                        .Voucher_Opp_Ledger_Code_Minus = Val(TranDefLedMinus)
                        .Voucher_DefEntry_Status = -1
                        .Voucher_Remarks = "Inv Dt : " & Format(Dt2(0).Item("Purc_Inv_Dt"), "dd/MM/yyyy") & ", Inv_No : " & Dt2(0).Item("Purc_Inv_No") & ""
                        .Voucher_Remarks = .Voucher_Remarks & "" & vbLf & "Cash Purchase"
                        .Voucher_ChequeDate = "1900-01-01"
                        .Voucher_ChequeNumber = ""
                        VokPost = .Post_AccVoucher(Con)
                        If VokPost <> "" Then Return VokPost
                    End With
                End If


                ' The head records the last voucher number used, which is the settlement number
                ' when that voucher was posted, and the same value is passed to Set_RefNum.
                Sql_FullQuery = "Update Tran_Purc_Head set Purc_AccVouc_No = " & _Voucher_No & " where Purc_No = " & Prop_Acc_Tran_No
                Con.Execute(Sql_FullQuery)
                Set_RefNum("Voucher Transaction", _Voucher_No)

            End If

            Return VokPost

        Catch ex As Exception
            ' Any exception, such as a failed CDate conversion or a missing column, becomes the
            ' returned message; vouchers already posted in this call are not undone here.
            Return ex.Message
        Finally
            ' Runs on every path, including the early returns, dropping the loaded table so the
            ' next call starts from a fresh fill.
            Dt2.Dispose()
            Con.Remove_DataTable("Acc_Purchase", False)
        End Try

    End Function

#End Region


End Class
