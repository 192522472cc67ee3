' Loads tender details from the current row of DgvTender into the card, credit, due and wallet
' entry panels, and writes entered amounts back. Each Get_ method copies cells of
' DgvTender.CurrentRow into its panel's controls and sets which controls are enabled. Each Set_
' method first runs the matching Validate_ check, then writes the amount into columns 17 and 1 of
' that same row and calls CalcTotal(0), so the row selected when the panel opened must still be
' current when it is saved. The validators share one rule: a nonzero amount is refused while row 8
' of DgvDetail is a balance row holding a nonzero value. Exceptions are caught and reported
' through ShowErrorMsg rather than rethrown.
Imports Bp_Panel

Partial Public Class FrmTender
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the card panel from the current tender row. The account box stays enabled only when
    ''' column 21 is nonzero and column 31 is blank. The surcharge percent stays enabled only when
    ''' column 21 is not 1 and column 20 is nonzero. The denomination grid is disabled when column 9
    ''' is 0.
    ''' </summary>
    Private Sub Get_CreditCardData()
        Try
            With DgvTender
                ' These controls are shared by every card row, so they are re-enabled first;
                ' otherwise a disable applied for one row would carry over to the next row opened.
                TxtCardAc.Enabled = True
                TxtCardSrChrgPerc.Enabled = True
                DgvCard_Denom.Enabled = True
                If Val(.Item(21, .CurrentRow.Index).Value) = 0 Then TxtCardAc.Enabled = False
                If Trim(.Item(31, .CurrentRow.Index).Value) <> "" Then TxtCardAc.Enabled = False
                ' Example: column 21 = 1 keeps the account box enabled but disables the surcharge
                ' percent, while column 21 = 0 disables the account box instead.
                If Val(.Item(21, .CurrentRow.Index).Value) = 1 Then TxtCardSrChrgPerc.Enabled = False
                If Val(.Item(20, .CurrentRow.Index).Value) = 0 Then TxtCardSrChrgPerc.Enabled = False
                If Val(.Item(9, .CurrentRow.Index).Value) = 0 Then
                    DgvCard_Denom.Enabled = False
                End If
                ' Flags in columns 26 to 30 each hide one grid row: 26 hides row 5, 27 row 3, 28
                ' row 4, 29 row 1 and 30 row 2. Row 0 has no hide flag.
                If Val(.Item(9, .CurrentRow.Index).Value) = 1 Then
                    If Val(.Item(26, .CurrentRow.Index).Value) = 1 Then DgvCard_Denom.Rows(5).Visible = False
                    If Val(.Item(27, .CurrentRow.Index).Value) = 1 Then DgvCard_Denom.Rows(3).Visible = False
                    If Val(.Item(28, .CurrentRow.Index).Value) = 1 Then DgvCard_Denom.Rows(4).Visible = False
                    If Val(.Item(29, .CurrentRow.Index).Value) = 1 Then DgvCard_Denom.Rows(1).Visible = False
                    If Val(.Item(30, .CurrentRow.Index).Value) = 1 Then DgvCard_Denom.Rows(2).Visible = False
                    ValidateNextRow(DgvCard_Denom, 4)
                End If

                ' Column 17 holds the amount as the formatted text written by the Set_ methods, so
                ' a blank cell means no amount has been entered for this row.
                TxtCardAmount.Text = Trim(.Item(17, .CurrentRow.Index).Value)
                ' Column 3 is kept in Tag apart from the displayed text, because the text can be a
                ' name from column 22.
                TxtCardAc.Tag = .Item(3, .CurrentRow.Index).Value
                If Trim(.Item(22, .CurrentRow.Index).Value) <> String.Empty Then
                    TxtCardAc.Text = .Item(22, .CurrentRow.Index).Value
                End If
                ' The combo box falls back to its first entry when no name is stored. With an
                ' empty list this assignment throws, and the Catch below reports the error.
                If TxtCardAc.Text = String.Empty Then TxtCardAc.SelectedIndex = 0
                TxtCardSrChrgPerc.Text = .Item(15, .CurrentRow.Index).Value
                TxtCardSrChrgAmt.Text = .Item(16, .CurrentRow.Index).Value
                TxtCardTotal.Text = .Item(1, .CurrentRow.Index).Value

                ' Grid rows are filled from the same row numbers that the flags above hide: row 5
                ' from column 11, row 3 from 25, row 0 from 13, row 4 from 12, row 1 from 23 and
                ' row 2 from 24.
                DgvCard_Denom.Item(1, 5).Value = .Item(11, .CurrentRow.Index).Value
                DgvCard_Denom.Item(1, 3).Value = .Item(25, .CurrentRow.Index).Value
                DgvCard_Denom.Item(1, 0).Value = .Item(13, .CurrentRow.Index).Value
                DgvCard_Denom.Item(1, 4).Value = .Item(12, .CurrentRow.Index).Value
                DgvCard_Denom.Item(1, 1).Value = .Item(23, .CurrentRow.Index).Value
                DgvCard_Denom.Item(1, 2).Value = .Item(24, .CurrentRow.Index).Value

                If Trim(.Item(17, .CurrentRow.Index).Value) <> "" Then
                    Set_SelectText(TxtCardAmount)
                End If
                If Trim(.Item(15, .CurrentRow.Index).Value) <> "" Then
                    Set_SelectText(TxtCardSrChrgPerc)
                End If

                ' Both Focus calls can run, and the later one wins. The account box takes focus
                ' when it is usable; otherwise the amount box does.
                If TxtCardAmount.Visible And TxtCardAmount.Enabled Then TxtCardAmount.Focus()
                If TxtCardAc.Visible And TxtCardAc.Enabled Then TxtCardAc.Focus()
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Get_CreditCardData", ex, "", vbCritical)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True unless a nonzero amount fails one of the checks. Val turns a blank or
    ''' non-numeric entry into 0, so clearing the amount is always accepted.
    ''' </summary>
    Private Function Validate_CreditData() As Boolean
        Try
            Validate_CreditData = True
            If Val(TxtCreditAmount.Text) <> 0 Then

                ' CHECK NON ZERO VALUE ENTERED IN 'BALANCE' BILL
                If UCase(Mid(DgvDetail.Item(0, 8).Value, 1, 4)) = "BALA" And Val(DgvDetail.Item(1, 8).Value) <> 0 Then
                    ' This check runs only when DgvDetail row 8 is captioned with a "BALA" prefix
                    ' (any case) and holds a nonzero value. Any other caption skips it.
                    ShowMsg(Me.Name, "", "Excess tender not allowed", vbCritical)
                    If TxtCreditAmount.Enabled And TxtCreditAmount.Visible Then TxtCreditAmount.Focus()
                    Return False
                End If

                ' Limits apply only when PaymIsCreditUnlimit is 0. Example: a limit of 10000 with
                ' a balance of 10500 is refused whatever the amount.
                If PaymIsCreditUnlimit = 0 And PaymCreditLimit < PaymCreditBalance Then
                    ShowMsg(Me.Name, "", "Outstanding amount exceeds credit limit", vbCritical)
                    Validate_CreditData = False
                    If TxtCreditAmount.Visible And TxtCreditAmount.Enabled Then TxtCreditAmount.Focus()
                    Exit Function
                End If

                ' Example: limit 10000 and balance 8000 leave 2000 available. An entry of 2500 is
                ' refused with 2000 formatted in the message, while exactly 2000 passes because
                ' the test is strictly greater than.
                If PaymIsCreditUnlimit = 0 And Val(TxtCreditAmount.Text) > (PaymCreditLimit - PaymCreditBalance) Then
                    ShowMsg(Me.Name, "", "Available credit Limit is : " & Format((PaymCreditLimit - PaymCreditBalance), Format_AmtWithPaise) & " only.", vbCritical)
                    Validate_CreditData = False
                    If TxtCreditAmount.Visible And TxtCreditAmount.Enabled Then TxtCreditAmount.Focus()
                    Exit Function
                End If

            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Validate_CreditData", ex, "", vbCritical)
        End Try
    End Function
    Private Function Set_CreditData() As Boolean
        Try
            Dim dCreditamount As Double = 0.0
            Set_CreditData = True

            If Validate_CreditData() = False Then Return False

            With DgvTender
                dCreditamount = Val(TxtCreditAmount.Text)

                ' Both cells are cleared first, so a zero amount leaves them blank rather than
                ' "0.00", and Get_CreditData later sees a blank amount.
                .Item(17, .CurrentRow.Index).Value = ""
                .Item(1, .CurrentRow.Index).Value = ""

                If dCreditamount <> 0 Then
                    ' Column 17 and column 1 receive the same formatted amount, and CalcTotal(0)
                    ' then runs with the row already in its final state.
                    .Item(17, .CurrentRow.Index).Value = Format(dCreditamount, Format_AmtWithPaise)
                    .Item(1, .CurrentRow.Index).Value = Format(dCreditamount, Format_AmtWithPaise)
                End If
                CalcTotal(0)
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Set_CreditData", ex, "", vbCritical)
        End Try
    End Function
    Private Sub Get_CreditData()
        Try
            With DgvTender
                ' Reverses Set_CreditData: the stored amount goes back into the text box, and it
                ' is selected only when one exists.
                TxtCreditAmount.Text = Trim(.Item(17, .CurrentRow.Index).Value)
                If Trim(.Item(17, .CurrentRow.Index).Value) <> "" Then Set_SelectText(TxtCreditAmount)
                If TxtCreditAmount.Visible And TxtCreditAmount.Enabled Then TxtCreditAmount.Focus()
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Get_CreditData", ex, "", vbCritical)
        End Try
    End Sub

    Private Function Validate_DueData() As Boolean
        Try
            Validate_DueData = True
            If Val(TxtDueAmount.Text) <> 0 Then
                With DgvTender
                    ' The balance-row check applies only when column 7 of the current tender row
                    ' is 1; otherwise any due amount is accepted.
                    If Val(.Item(7, .CurrentRow.Index).Value) = 1 Then
                        ' CHECK NON ZERO VALUE ENTERED IN 'BALANCE' BILL
                        If UCase(Mid(DgvDetail.Item(0, 8).Value, 1, 4)) = "BALA" And Val(DgvDetail.Item(1, 8).Value) <> 0 Then
                            ShowMsg(Me.Name, "", "Excess tender not allowed", vbCritical)
                            If TxtDueAmount.Enabled And TxtDueAmount.Visible Then TxtDueAmount.Focus()
                            Return False
                        End If
                    End If

                End With
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Validate_DueData", ex, "", vbCritical)
        End Try
    End Function
    Private Function Set_DueData() As Boolean
        Try
            Dim dDueAmount As Double = 0.0
            Set_DueData = True

            If Validate_DueData() = False Then Return False

            With DgvTender
                dDueAmount = Val(TxtDueAmount.Text)
                ' Same clear-then-write pattern as Set_CreditData: a zero amount leaves columns 17
                ' and 1 blank.
                .Item(17, .CurrentRow.Index).Value = ""
                .Item(1, .CurrentRow.Index).Value = ""
                If dDueAmount <> 0 Then
                    .Item(17, .CurrentRow.Index).Value = Format(dDueAmount, Format_AmtWithPaise)
                    .Item(1, .CurrentRow.Index).Value = Format(dDueAmount, Format_AmtWithPaise)
                End If

                CalcTotal(0)
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Set_DueData", ex, "", vbCritical)
        End Try
    End Function
    Private Sub Get_DueData()
        Try
            With DgvTender
                ' Loads the due amount saved in column 17 by Set_DueData back into the panel.
                TxtDueAmount.Text = Trim(.Item(17, .CurrentRow.Index).Value)

                If Trim(.Item(17, .CurrentRow.Index).Value) <> "" Then Set_SelectText(TxtDueAmount)
                If TxtDueAmount.Visible And TxtDueAmount.Enabled Then TxtDueAmount.Focus()
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Get_DueData", ex, "", vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Checks run in a fixed order, stopping at the first failure: balance row, then account (when
    ''' column 21 is 1), then mobile number (when column 9 is 1), then the payment terminal.
    ''' </summary>
    Private Function Validate_WalletData() As Boolean
        Try
            Validate_WalletData = True
            If Val(TxtWalletAmount.Text) <> 0.0 Then

                ' CHECK NON ZERO VALUE ENTERED IN 'BALANCE' BILL
                If UCase(Mid(DgvDetail.Item(0, 8).Value, 1, 4)) = "BALA" And Val(DgvDetail.Item(1, 8).Value) <> 0 Then
                    ShowMsg(Me.Name, "", "Excess tender not allowed", vbCritical)
                    If TxtWalletAmount.Enabled And TxtWalletAmount.Visible Then TxtWalletAmount.Focus()
                    Return False
                End If

                With DgvTender
                    If Val(.Item(21, .CurrentRow.Index).Value) = 1 Then
                        With TxtWalletAc
                            ' Tag holds the account value loaded from column 3 by Get_WalletData.
                            ' A Tag that Val reads as 0 counts as no account chosen, even when a
                            ' name is shown.
                            If Val(.Tag) = 0.0 Then
                                ShowMsg(Me.Name, "", "Wallet cannot be empty", vbCritical)
                                Validate_WalletData = False
                                If .Visible = True And .Enabled = True Then .Focus()
                                Exit Function
                            End If
                            If Trim(.Text) = String.Empty Then
                                ShowMsg(Me.Name, "", "Wallet name cannot be empty", vbCritical)
                                Validate_WalletData = False
                                If .Visible = True And .Enabled = True Then .Focus()
                                Exit Function
                            End If
                        End With
                    End If

                    If Val(.Item(9, .CurrentRow.Index).Value) = 1 Then
                        With TxtWalletMobileNo
                            ' The mobile checks apply only when no UPI terminal option is set.
                            ' Example: "98" fails the length test, "0000" fails because Val is 0,
                            ' and "1234" passes.
                            If UPITerminal_Integration_Option = 0 And .Text = "" Then
                                ShowMsg(Me.Name, "", "Mobile number cannot be empty", vbCritical)
                                If .Enabled And .Visible Then .Focus()
                                Validate_WalletData = False
                                Exit Function
                            End If
                            If UPITerminal_Integration_Option = 0 And (Val(.Text) = 0 Or Len(.Text) < 4) Then
                                ShowMsg(Me.Name, "", "Invalid Mobile number, Atleast enter last 4 digit of mobilt number", vbCritical)
                                If .Enabled And .Visible Then .Focus()
                                Validate_WalletData = False
                                Exit Function
                            End If
                        End With
                    End If

                    ' The terminal is used only when a UPI option is set,
                    ' UPITerminal_Integration_Tag is True and Disable_UPI_Integration is False.
                    If UPITerminal_Integration_Option <> 0 And UPITerminal_Integration_Tag = True Then
                        If ModTender_Variables.Disable_UPI_Integration = False Then
                            Dim _ProductID As Integer = 0
                            Dim _ProductPort As Integer = 0
                            ' The product ID and port pair is chosen by device type. Both Paytm
                            ' modes share 3007/3008. Any other option leaves both at 0, and they
                            ' are still passed on below.
                            Select Case UPITerminal_Integration_Option
                                Case DeviceIntegration.Paytm_EDC_Machine_Using_LAN_Mode
                                    _ProductID = 3007
                                    _ProductPort = 3008

                                Case DeviceIntegration.Paytm_EDC_Machine_USB_Over_RNDIS_Mode
                                    _ProductID = 3007
                                    _ProductPort = 3008

                                Case DeviceIntegration.ADITYA_Birla_Finance_USB_CDC_Integration
                                    _ProductID = 3011
                                    _ProductPort = 3012

                            End Select

                            ' In EDIT mode only a message is shown and the terminal is not called.
                            ' Validation stays True, so the amount is still saved.
                            If Tender_Bill_Mode = "EDIT" Then
                                ShowMsg(Me.Name, "UPI Integration", "Please scan the UPI manually", vbCritical)
                            Else

                                ' With no DQR device value but a card terminal configured, the
                                ' card device and its option are copied into the UPI globals. That
                                ' change persists for later calls.
                                If Config_Var_DQR_Device_Value = "" And CrCardTerminal_Integration_Option <> 0 Then
                                    Config_Var_DQR_Device_Value = Config_Var_Card_Device_Value
                                    UPITerminal_Integration_Option = CrCardTerminal_Integration_Option
                                End If

                                ' Sends the bill number and the raw amount text, tagged "UPI". A
                                ' False result fails validation, and the function ends here either
                                ' way.
                                If CrCardTerminalIntegration(UPITerminal_Integration_Option, _ProductID, _ProductPort, Tender_PBill_No, TxtWalletAmount.Text, "UPI") = False Then
                                    Validate_WalletData = False
                                End If
                                Exit Function
                            End If
                        End If
                    End If
                End With
            End If
        Catch ex As Exception
            ' Unlike the other validators, an exception here returns False, so the amount is not
            ' saved.
            Validate_WalletData = False
            ShowErrorMsg(Me.Name, "Validate_WalletData", ex, "", vbCritical)

        End Try
    End Function
    Private Function Set_WalletData() As Boolean
        Try
            Dim _WalletAmount As Double = 0.0
            Set_WalletData = True

            If Validate_WalletData() = False Then Return False

            With DgvTender
                _WalletAmount = Val(TxtWalletAmount.Text)
                .Item(17, .CurrentRow.Index).Value = ""
                .Item(1, .CurrentRow.Index).Value = ""

                ' Only a nonzero amount writes the account (column 3), name (column 22) and mobile
                ' number (column 13). A zero amount clears columns 17 and 1 but leaves those cells
                ' as they were.
                If _WalletAmount <> 0 Then
                    .Item(17, .CurrentRow.Index).Value = Format(_WalletAmount, Format_AmtWithPaise)
                    .Item(1, .CurrentRow.Index).Value = Format(_WalletAmount, Format_AmtWithPaise)
                    .Item(3, .CurrentRow.Index).Value = Val(TxtWalletAc.Tag)
                    .Item(22, .CurrentRow.Index).Value = TxtWalletAc.Text
                    .Item(13, .CurrentRow.Index).Value = TxtWalletMobileNo.Text
                End If
                CalcTotal(0)
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Set_WalletData", ex, "", vbCritical)
        End Try
    End Function
    Private Sub Get_WalletData()
        Try
            With DgvTender
                TxtWalletAc.Enabled = True
                TxtWalletMobileNo.Enabled = True
                ' Enabling rules: the account box needs column 21 nonzero and column 31 blank, and
                ' the mobile box needs column 9 nonzero.
                If Val(.Item(21, .CurrentRow.Index).Value) = 0 Then TxtWalletAc.Enabled = False
                If Trim(.Item(31, .CurrentRow.Index).Value) <> "" Then TxtWalletAc.Enabled = False
                If Val(.Item(9, .CurrentRow.Index).Value) = 0 Then
                    TxtWalletMobileNo.Enabled = False
                End If

                TxtWalletAmount.Text = Trim(.Item(17, .CurrentRow.Index).Value)

                ' The QR code is rebuilt only for a positive amount. A blank or zero amount leaves
                ' whatever image was shown before.
                If Val(TxtWalletAmount.Text) > 0 Then
                    PicWalletQRCode.Image = MyQrCode.Get_UPI_QR_Code(Cfg_UPI_ID, Val(TxtWalletAmount.Text), "")
                End If


                TxtWalletAc.Tag = .Item(3, .CurrentRow.Index).Value
                If Trim(.Item(22, .CurrentRow.Index).Value) <> String.Empty Then
                    TxtWalletAc.Text = .Item(22, .CurrentRow.Index).Value
                End If
                ' Same first-entry fallback as the card panel, which throws into the Catch when
                ' the list is empty.
                If TxtWalletAc.Text = String.Empty Then TxtWalletAc.SelectedIndex = 0
                TxtWalletMobileNo.Text = .Item(13, .CurrentRow.Index).Value

                If Trim(.Item(17, .CurrentRow.Index).Value) <> "" Then
                    Set_SelectText(TxtWalletAmount)
                End If

                ' As in the card panel, the account box takes focus when usable; otherwise the
                ' amount box does.
                If TxtWalletAmount.Visible And TxtWalletAmount.Enabled Then TxtWalletAmount.Focus()
                If TxtWalletAc.Visible And TxtWalletAc.Enabled Then TxtWalletAc.Focus()
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Get_WalletData", ex, "", vbCritical)
        End Try
    End Sub

End Class
