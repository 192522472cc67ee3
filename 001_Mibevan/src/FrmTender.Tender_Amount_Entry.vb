' Loads the tender master into the DgvTender grid, one row per tender, with each setting kept in a
' fixed column position, and hides the rows that the payment flags, the master Hide flag or
' Prop_Hide_Tender_List exclude. CalcTotal sums the amounts (column 1) and surcharges (column 16)
' of all rows, plus the advance, into the DgvDetail summary rows and marks the result "Balance
' returned" or "Pending". Set_TenderFrame finds the next visible row with a non-zero tender type,
' swaps the shown entry panel with Hide_TenderFrame and Show_TenderFrame, and then recalculates.
' Once the summary reads balance returned, confirming with OK saves through Set_TenderData and
' closes the form. FillTenderDetail has to run before the other methods, because they read the
' grid columns it fills.
Imports System.Data.SqlClient
Imports System.Math
Imports System.ComponentModel

Partial Public Class FrmTender
    Inherits System.Windows.Forms.Form

#Region "Tender Amount Entry"

    ''' <summary>
    ''' Rebuilds the tender grid from Mast_Tender in Displayorder. Besides copying master fields
    ''' into columns, it resolves a display name for bank, coupon, wallet, NEFT and gift voucher
    ''' tenders into column 31, with a copy in column 22.
    ''' </summary>
    Private Sub FillTenderDetail()

        Dim Dv_MastTender As New DataView
        Dim Dv_GV_Info As New DataView
        Dim TempRow As Integer
        Dim DgvTotalWidth As Long
        Try
            Sql = "select * from mast_tender order by Displayorder"
            ' The old Mast_Tender table is removed before the fill, so a repeat call reloads fresh
            ' rows instead of adding to the existing table.
            Con.Remove_DataTable("Mast_Tender", False)
            Con.Fill_DataSet(Sql, "Mast_Tender", False)

            ' The view has no filter or sort, so rows keep the Displayorder of the query.
            Dv_MastTender = New DataView(Con_DataSet.Tables("Mast_Tender"), "", "", DataViewRowState.CurrentRows)
            With DgvTender
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .AllowUserToResizeColumns = False
                .ScrollBars = ScrollBars.None

                ' The 36 columns serve as per-row storage. Column 0 is the label and 2 the tender
                ' type, 3 holds the ledger or code, 1 and 16 are the amounts that CalcTotal sums,
                ' and 33 holds the change amount.
                .ColumnCount = 36

                .RowCount = Dv_MastTender.Count
                For TempRow = 0 To .RowCount - 1
                    ' Trim turns the row index into text, so row 0 with description Cash becomes
                    ' "0. Cash".
                    .Item(0, TempRow).Value = Trim(TempRow) & ". " & Dv_MastTender(TempRow).Item("Description")
                    ' ADDED HERE
                    .Item(19, TempRow).Value = Dv_MastTender(TempRow).Item("Tid_pk")
                    '  1 = Cash Rs.
                    '  2 = Cheque Rs.
                    '  3 = Credit Rs.
                    '  4 = Credit Card
                    '  5 = Coupon / Bond  Rs.
                    '  6 = Due Rs.
                    '  7 = Gift Voucher
                    ' 14 = Wallet 
                    ' 12 = Neft 
                    .Item(2, TempRow).Value = Dv_MastTender(TempRow).Item("TenderType")
                    .Item(3, TempRow).Value = Dv_MastTender(TempRow).Item("Acc_Ledger_Fk")
                    .Item(4, TempRow).Value = Dv_MastTender(TempRow).Item("Pop_Cash_Drawer")
                    .Item(5, TempRow).Value = Dv_MastTender(TempRow).Item("Maximum_Amount")
                    .Item(6, TempRow).Value = Dv_MastTender(TempRow).Item("SurCharge")
                    .Item(15, TempRow).Value = Dv_MastTender(TempRow).Item("SurCharge") ' HIDDED ORIGINAL SURCHARG PERCENTAGE FOR COMPUTE IN DEDUCTION
                    .Item(7, TempRow).Value = Dv_MastTender(TempRow).Item("Prevent_excess_tender")
                    .Item(8, TempRow).Value = Dv_MastTender(TempRow).Item("Den_Req")
                    .Item(9, TempRow).Value = Dv_MastTender(TempRow).Item("Details_Must")
                    ' Appending "" turns a DBNull field into an empty string, and Val then gives
                    ' 0, so these flag columns always hold numbers.
                    .Item(20, TempRow).Value = Val(Dv_MastTender(TempRow).Item("surch_editable") & "")
                    .Item(21, TempRow).Value = Val(Dv_MastTender(TempRow).Item("selectAcctLedger") & "")
                    ' ADDING HERE FOR CREDIT CARD
                    .Item(26, TempRow).Value = Val(Dv_MastTender(TempRow).Item("CcBankNameHide") & "")
                    .Item(27, TempRow).Value = Val(Dv_MastTender(TempRow).Item("CcCustNameHide") & "")
                    .Item(28, TempRow).Value = Val(Dv_MastTender(TempRow).Item("CcExpDateHide") & "")
                    .Item(29, TempRow).Value = Val(Dv_MastTender(TempRow).Item("CcAuthNoHide") & "")
                    .Item(30, TempRow).Value = Val(Dv_MastTender(TempRow).Item("CcSlipNoHide") & "")

                    .Item(32, TempRow).Value = Val(Dv_MastTender(TempRow).Item("Denom_Valid") & "")

                    .Item(34, TempRow).Value = Val(Dv_MastTender(TempRow).Item("Post_Date_Chq") & "")
                    .Item(35, TempRow).Value = Val(Dv_MastTender(TempRow).Item("Loyal_Exclude") & "")

                    ' The label is passed through ReplaceAlphaNumeric after it is built, so the
                    ' stored label may differ from the text composed above.
                    .Item(0, TempRow).Value = ReplaceAlphaNumeric(.Item(0, TempRow).Value)
                    ' The If/ElseIf chain applies only its first matching test. A cheque row (type
                    ' 2) with credit not allowed is hidden only when PaymShowCheque is False.
                    ' Because that branch is taken either way, the later tests, including the
                    ' master Hide flag, are never checked for that row.
                    If PaymCreditAllowed = False And (Val(Dv_MastTender(TempRow).Item("TenderType") & "") = 2 Or Val(Dv_MastTender(TempRow).Item("TenderType") & "") = 3) Then
                        If Val(Dv_MastTender(TempRow).Item("TenderType") & "") = 3 Or PaymShowCheque = False Then
                            .Rows(TempRow).Visible = False

                        End If
                    ElseIf PaymSaleReturn = True And Not (Val(Dv_MastTender(TempRow).Item("TenderType") & "") = 3 Or Val(Dv_MastTender(TempRow).Item("TenderType") & "") = 1) Then
                        ' In a sale return, only cash (1) and credit (3) rows stay visible, unless
                        ' they were already hidden by the earlier branch.
                        .Rows(TempRow).Visible = False
                    ElseIf PaymCreditCardDontAllowed = True And (Val(Dv_MastTender(TempRow).Item("TenderType") & "") = 2 Or Val(Dv_MastTender(TempRow).Item("TenderType") & "") = 4 Or Val(Dv_MastTender(TempRow).Item("TenderType") & "") = 9) Then
                        ' Rows of types 2, 4 and 9 are hidden when credit card payment is
                        ' disallowed.
                        .Rows(TempRow).Visible = False
                    ElseIf PaymDueAllowed = False And Val(Dv_MastTender(TempRow).Item("TenderType") & "") = 6 Then
                        .Rows(TempRow).Visible = False
                    ElseIf Val(Dv_MastTender(TempRow).Item("Hide") & "") = 1 Then
                        .Rows(TempRow).Visible = False
                    End If
                    ' Condition checking for Hiding Values
                    If Prop_Hide_Tender_List <> "" Then
                        'Commas are added on both sides so that a listed type such as 1 does not also hide 11 or 12
                        If InStr(1, "," & Prop_Hide_Tender_List & ",", "," & Dv_MastTender(TempRow).Item("TenderType") & ",") Then
                            .Rows(TempRow).Visible = False
                        End If
                    End If
                    ' Type 8 rows are hidden whatever the earlier flags decided.
                    If Val(Dv_MastTender(TempRow).Item("TenderType") & "") = 8 Then

                        .Rows(TempRow).Visible = False

                    End If

                    If Val(Dv_MastTender(TempRow).Item("TenderType") & "") = 3 Or Val(Dv_MastTender(TempRow).Item("TenderType") & "") = 6 Then
                        ' For credit (3) and due (6) rows, the ledger from the master is replaced
                        ' by the customer code, so these tenders carry the customer in column 3.
                        .Item(3, TempRow).Value = Prop_Customer_code

                    End If
                    If Val(Dv_MastTender(TempRow).Item("TenderType") & "") = 4 Then
                        ' ChkOffline decides whether the bank name comes from the local dataset
                        ' through GetValue_Ds or from a server query through GetValue. Both use
                        ' the code held in column 3.
                        If ChkOffline() Then
                            .Item(31, TempRow).Value = Con.GetValue_Ds("Bank_Name", "Tender_CreditCard_Mast", "Bank_Code = " & Val(.Item(3, TempRow).Value))
                        Else
                            .Item(31, TempRow).Value = Con.GetValue("select Bank_Name from Mast_Bank where Bank_Code = " & Val(.Item(3, TempRow).Value))
                        End If
                        .Item(22, TempRow).Value = .Item(31, TempRow).Value
                    End If

                    If Val(Dv_MastTender(TempRow).Item("TenderType") & "") = 9 Then
                        If ChkOffline() Then
                            .Item(31, TempRow).Value = Con.GetValue_Ds("Bank_Name", "Tender_CreditCard_Mast", "Bank_Code = " & Val(.Item(3, TempRow).Value))
                        Else
                            .Item(31, TempRow).Value = Con.GetValue("select Bank_Name from Mast_Bank where Bank_Code = " & Val(.Item(3, TempRow).Value))
                        End If
                        .Item(22, TempRow).Value = .Item(31, TempRow).Value
                    End If

                    If Val(Dv_MastTender(TempRow).Item("TenderType") & "") = 5 Then

                        ' The coupon lookup is filtered by the code in column 3. Offline, the view
                        ' repeats the same filter on the local table, and online the query result
                        ' is used as it is.
                        Sql = "select Coupon_Name, Coupon_Code, Coupon_Seq_No_Reg from Mast_Coupon"

                        Sql = Sql & " where Coupon_Code = " & Val(.Item(3, TempRow).Value)
                        Con.Remove_DataTable("Tender_Coupdenom", False)
                        Con.Fill_DataSet(Sql, "Tender_Coupdenom", False)

                        If ChkOffline() Then
                            Dv_GV_Info = New DataView(Con_DataSet.Tables("Tender_Coupdenom"), "Coupon_Code = " & Val(.Item(3, TempRow).Value), "", DataViewRowState.CurrentRows)
                        Else
                            Dv_GV_Info = New DataView(Con_DataSet.Tables("Tender_Coupdenom"), "", "", DataViewRowState.CurrentRows)
                        End If
                        ' When no coupon matches, column 31 keeps whatever it held before, and
                        ' that value is still copied into column 22.
                        If Dv_GV_Info.Count > 0 Then
                            .Item(31, TempRow).Value = Trim(Dv_GV_Info(0).Item("Coupon_Name") & "")
                        End If
                        .Item(22, TempRow).Value = .Item(31, TempRow).Value
                        Dv_GV_Info.Dispose()

                    End If
                    If Val(Dv_MastTender(TempRow).Item("TenderType") & "") = 14 Then

                        If ChkOffline() Then
                            .Item(31, TempRow).Value = Con.GetValue_Ds("Wallet_Name", "Tender_Wallet_Mast", "Wallet_Code = " & Val(.Item(3, TempRow).Value))
                        Else
                            .Item(31, TempRow).Value = Con.GetValue("select Wallet_Name from Mast_Wallet where Wallet_Code = " & Val(.Item(3, TempRow).Value))
                        End If
                        .Item(22, TempRow).Value = .Item(31, TempRow).Value
                    End If

                    If Val(Dv_MastTender(TempRow).Item("TenderType") & "") = 12 Then
                        ' NEFT and gift voucher names are looked up only for a non-zero ledger
                        ' code. With code 0, columns 31 and 22 are left as they are.
                        If Val(.Item(3, TempRow).Value) <> 0 Then
                            If ChkOffline() Then
                                .Item(31, TempRow).Value = Con.GetValue_Ds("Ledger_Name", "Tender_Neft_Mast", "Ledger_Code = " & Val(.Item(3, TempRow).Value))
                            Else
                                .Item(31, TempRow).Value = Con.GetValue("select Ledger_Name from Mast_Acc_Ledger where Ledger_Code = " & Val(.Item(3, TempRow).Value)) ' Code change to Ledger_Name from "Bank_Ledger_Code"
                            End If
                            .Item(22, TempRow).Value = .Item(31, TempRow).Value
                        End If
                    End If

                    If Val(Dv_MastTender(TempRow).Item("TenderType") & "") = 7 Then
                        If Val(.Item(3, TempRow).Value) <> 0 Then
                            If ChkOffline() Then
                                .Item(31, TempRow).Value = Con.GetValue_Ds("Ledger_Name", "Tender_Gv_Mast", "Ledger_Code = " & Val(.Item(3, TempRow).Value))
                            Else
                                .Item(31, TempRow).Value = Con.GetValue("select Ledger_Name from Mast_Acc_Ledger where Ledger_Code = " & Val(.Item(3, TempRow).Value))
                            End If

                            .Item(22, TempRow).Value = .Item(31, TempRow).Value
                        End If

                    End If

                    ' Row heights of the loaded tender rows are summed here, before any padding
                    ' rows are added, and the sum becomes the grid height because scroll bars are
                    ' turned off.
                    DgvTotalWidth = DgvTotalWidth + .Rows(TempRow).Height
                Next

                ' The grid is padded to at least 20 rows. Padding rows have no tender type, so the
                ' non-zero type test in Set_TenderFrame passes over them.
                If .RowCount < 20 Then .RowCount = 20

                .Height = DgvTotalWidth
            End With


        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FillTenderDetail", ex, "", MsgBoxStyle.Critical)
        Finally
            Dv_MastTender.Dispose()
            Dv_GV_Info.Dispose()

        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the summary from the whole grid on every call, so a row's amount change is
    ''' reflected just by calling it again.
    ''' </summary>
    Private Sub CalcTotal(ByVal EnterAmount As Double)
        Try
            Dim TempRow As Integer
            Dim Bal_Amt As Double
            Dim Tot_Paid_Surchage As Double
            Dim Total_Tned_Paid As Double

            With DgvTender
                Bal_Amt = PaymAdvanceAmt
                Tot_Paid_Surchage = 0
                For TempRow = 0 To .RowCount - 1
                    Tot_Paid_Surchage = Tot_Paid_Surchage + Val(.Item(16, TempRow).Value)
                    ' Bal_Amt starts at the advance and adds each row's tendered amount, which
                    ' makes it the total received rather than a remaining balance.
                    Bal_Amt = Bal_Amt + Val(.Item(1, TempRow).Value)
                Next

            End With
            With DgvDetail

                ' Summary rows in DgvDetail: 3 is the bill total, 4 the paid surcharge, 5 the
                ' advance (written only when it is non-zero), 6 the total received, and 8 the
                ' difference.
                .Item(1, 3).Value = Format(PaymTotalAmt, Format_AmtWithPaise)
                .Item(1, 4).Value = Format(Tot_Paid_Surchage, Format_AmtWithPaise)
                If Not PaymAdvanceAmt = 0 Then
                    .Item(1, 5).Value = Format(PaymAdvanceAmt, Format_AmtWithPaise)
                End If

                .Item(1, 6).Value = Format(Bal_Amt, Format_AmtWithPaise)

                ' For example, with a total of 1000, surcharge 20, no advance and 1100 in cash,
                ' the amount due is 1020 and row 8 shows 80. Since 1100 >= 1020, the label reads
                ' "Balance returned" in green. With 500 received, row 8 shows 520 and "Pending" in
                ' red.
                Total_Tned_Paid = Val(.Item(1, 3).Value) + Val(.Item(1, 4).Value)
                .Item(1, 8).Value = Format(Abs(Total_Tned_Paid - Bal_Amt), Format_AmtWithPaise)
                ' A zero received amount is shown blank. Val("") is 0, so the comparison below
                ' still treats it as zero.
                If Val(.Item(1, 6).Value) = 0 Then
                    .Item(1, 6).Value = ""
                End If

                ' The difference cell is made current so that CurrentCell.Style colours it, and
                ' the selection is cleared again afterwards.
                .CurrentCell = .Item(1, 8)
                If Val(.Item(1, 6).Value) >= Val(Total_Tned_Paid) Then

                    .Item(0, 8).Value = "Balance returned"
                    .CurrentCell.Style.ForeColor = Color.ForestGreen
                Else
                    .Item(0, 8).Value = "Pending"
                    .CurrentCell.Style.ForeColor = Color.Red
                End If

                .CurrentCell = Nothing


            End With

            With DgvTender
                ' The change amount is cleared first on every row, so the current row keeps a value
                ' only while the tender is in excess and the difference is non-zero.
                For TempRow = 0 To .RowCount - 1
                    If Val(.Item(33, TempRow).Value) <> 0 Then .Item(33, TempRow).Value = 0
                Next
                ' The test matches the first four letters of "Balance returned" set above. The
                ' change amount goes to the current row, so a current row must exist; otherwise
                ' the error is reported by the handler.
                If UCase(Mid(DgvDetail.Item(0, 8).Value, 1, 4)) = "BALA" And Not Val(DgvDetail.Item(1, 8).Value) = 0 Then
                    .Item(33, .CurrentRow.Index).Value = Val(DgvDetail.Item(1, 8).Value)
                End If

            End With

            Show_Dgv_Detail_Attirb()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "CalcTotal", ex, "", MsgBoxStyle.Critical)

        End Try
    End Sub

    Private Sub Show_coupon_tobe_recd()

        Try
            Dim Total_Amt As Double
            ' The base is the row-8 difference plus the coupon amount, less the coupon surcharge
            ' amount already entered.
            Total_Amt = Val(DgvDetail.Item(1, 8).Value) + Val(TxtCouponAmount.Text) - Val(TxtCouponSrChrgAmt.Text)

            ' The base is multiplied by p + p*p/100, where p is the coupon surcharge percent. For
            ' example, a base of 1000 with p = 2 gives 1000 * 2.04 = 2040, and dividing by 100 in
            ' the next step gives 20.4.
            TxtCouponTobeRecd.Text = Val(Total_Amt) * ((Val(TxtCouponSrChrgPerc.Text)) + (Val(TxtCouponSrChrgPerc.Text) * (Val(TxtCouponSrChrgPerc.Text) / 100)))
            ' The surcharge is rounded to two decimals and then passed through roundedoff before
            ' it is added back.
            TxtCouponTobeRecd.Text = roundedoff(5, Math.Round(Val(TxtCouponTobeRecd.Text / 100), 2), 3)
            ' Adding the Double to the text box's string converts the string to a number, so the
            ' result is a numeric sum, for example 1000 + 20.4 = 1020.4, and not joined text.
            TxtCouponTobeRecd.Text = Total_Amt + TxtCouponTobeRecd.Text

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Show_coupon_tobe_recd", ex, "", MsgBoxStyle.Critical)
        End Try


    End Sub

    ''' <summary>
    ''' Index is where the search starts. Navigate_Down chooses the direction, and CMDOK_Pressed
    ''' decides whether reaching the full amount completes the payment or only shows a warning.
    ''' </summary>
    Private Sub Set_TenderFrame(ByVal Index As Integer, ByVal CMDOK_Pressed As Boolean, ByVal Navigate_Down As Boolean)


        Dim TempRow As Integer, Index_Avail As Boolean
        Dim Search_Wrapped As Boolean
        Dim StartIndex As Integer, EndIndex As Integer, IncValue As Integer
        Try

            With DgvTender
                StartIndex = Index
                EndIndex = .RowCount - 1
                IncValue = 1
                If Not Navigate_Down Then
                    ' When searching upward, a negative start is clamped to the first row and the
                    ' search runs back toward row 0.
                    If StartIndex < 0 Then StartIndex = 0
                    EndIndex = 0
                    IncValue = -1
                End If
                With DgvDetail
                    ' Once the summary reads balance returned, no other tender is opened. Without
                    ' OK the user is warned. With OK the data is saved, and the form is hidden,
                    ' closed and disposed.
                    If UCase(Mid(.Item(0, 8).Value, 1, 4)) = "BALA" Then
                        If CMDOK_Pressed = False Then
                            ShowMsg(Me.Name, "", "Sufficient tender amount received", MsgBoxStyle.Critical)
                            Exit Sub
                        End If

                        Set_TenderData()
                        Hide()
                        Me.Close()
                        MyBase.Dispose()

                        Exit Sub
                    End If
                End With
                Index_Avail = False
                ' The first pass scans from Index in the chosen direction. If it finds nothing,
                ' one wrapped pass covers the whole grid: from the last row upward, or from row 0
                ' downward. A second miss exits with the panels left unchanged.
                Do Until Index_Avail
                    For TempRow = StartIndex To EndIndex Step IncValue
                        ' A row can be opened only if it is visible and has a non-zero tender
                        ' type, which excludes hidden and padding rows.
                        If Not Val(.Item(2, TempRow).Value) = 0 And .Rows(TempRow).Visible = True Then
                            Index_Avail = True
                            Index = TempRow
                            Exit For
                        End If
                    Next

                    If Index_Avail = True Then
                    ElseIf Index_Avail = False Then
                        If Search_Wrapped Then Exit Sub
                        Search_Wrapped = True
                        Index = 0
                        If Navigate_Down = False Then
                            StartIndex = .RowCount - 1
                            EndIndex = 0
                            IncValue = -1
                        End If
                        If Navigate_Down = True Then
                            StartIndex = Index
                            EndIndex = .RowCount - 1
                            IncValue = 1
                        End If
                    End If
                Loop


                ' The order matters: all panels are hidden first so that only the chosen one
                ' shows, and the totals are recomputed after the new row becomes current.
                Hide_TenderFrame()
                Show_TenderFrame(Index)
                CalcTotal(0)
                Navigate_Tender_Grid = True

            End With

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Set_TenderFrame", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Hides all nine tender entry panels. Show_TenderFrame then makes at most one of them visible
    ''' again.
    ''' </summary>
    Private Sub Hide_TenderFrame()
        Try
            Me.PanCash.Visible = False
            Me.PanChq.Visible = False
            Me.PanCoupon.Visible = False
            Me.PanCard.Visible = False
            Me.PanCredit.Visible = False
            Me.PanDue.Visible = False
            Me.PanWallet.Visible = False
            Me.PanNeft.Visible = False
            Me.PanGiftVoucher.Visible = False


        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Hide_TenderFrame", ex, "", MsgBoxStyle.Critical)
        End Try


    End Sub

    Private Sub Show_TenderFrame(ByVal Index As Integer)
        Try
            With DgvTender
                ' Setting CurrentCell moves the grid's current row to Index. Everything below
                ' reads the type from that current row.
                .CurrentCell = .Item(0, Index)
                ' Mid from position 3 drops the first two characters of the row label when it is
                ' used as the heading.
                LblHead_Tender.Text = Mid(.Item(0, .CurrentRow.Index).Value, 3)


                '1 = Cash Rs.
                '2 = Cheque Rs.
                '3 = Credit Rs.
                '4 = Credit Card
                '5 = Coupon / Bond  Rs.
                '6 = Due Rs.
                '7 = Gift Voucher

                If Val(DgvTender.Item(2, .CurrentRow.Index).Value) = 1 Then
                    ' Each branch shows its panel, moves the print checkbox onto it and loads that
                    ' tender's data. A type with no branch here, such as 8 or 9, leaves every
                    ' panel hidden.
                    PanCash.Visible = True
                    Allign_Disable_Print(PanCash)
                    Get_CashData()
                ElseIf Val(DgvTender.Item(2, .CurrentRow.Index).Value) = 2 Then
                    PanChq.Visible = True
                    Allign_Disable_Print(PanChq)
                    Get_ChequeData()
                ElseIf Val(DgvTender.Item(2, .CurrentRow.Index).Value) = 5 Then
                    PanCoupon.Visible = True
                    Allign_Disable_Print(PanCoupon)
                    Get_CouponData()
                ElseIf Val(DgvTender.Item(2, .CurrentRow.Index).Value) = 4 Then
                    PanCard.Visible = True
                    Allign_Disable_Print(PanCard)
                    Get_CreditCardData()
                ElseIf Val(DgvTender.Item(2, .CurrentRow.Index).Value) = 3 Then
                    PanCredit.Visible = True
                    Allign_Disable_Print(PanCredit)
                    Get_CreditData()
                ElseIf Val(DgvTender.Item(2, .CurrentRow.Index).Value) = 6 Then
                    PanDue.Visible = True
                    Allign_Disable_Print(PanDue)
                    Get_DueData()
                ElseIf Val(DgvTender.Item(2, .CurrentRow.Index).Value) = 14 Then

                    PanWallet.Visible = True
                    Allign_Disable_Print(PanWallet)
                    Get_WalletData()
                ElseIf Val(DgvTender.Item(2, .CurrentRow.Index).Value) = 12 Then

                    PanNeft.Visible = True
                    Allign_Disable_Print(PanNeft)
                    Get_NeftData()
                ElseIf Val(DgvTender.Item(2, .CurrentRow.Index).Value) = 7 Then    ' For Gift Voucher
                    PanGiftVoucher.Visible = True
                    Allign_Disable_Print(PanGiftVoucher)
                    Get_GiftVoucherData()
                End If

            End With


        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Show_TenderFrame", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Reparents the single Chk_Disable_Print checkbox into the given panel, so it appears with
    ''' whichever panel is showing. Its bottom edge sits on the panel's client bottom: a client
    ''' height of 200 and a checkbox height of 17 give Top = 183, with Left fixed at 5.
    ''' </summary>
    Private Sub Allign_Disable_Print(ByVal Tender_Pan As Panel)

        With Chk_Disable_Print
            .Parent = Tender_Pan
            .Top = Tender_Pan.ClientSize.Height - (.Height)
            .Left = 5
        End With

    End Sub

#End Region

End Class
