' Records cash, cheque and coupon tenders on the current row of DgvTender, and joins all filled
' rows into one result string. Each tender type has three routines: a Get_ routine loads the row's
' stored cells into the entry controls, a Validate_ routine checks the entry against the balance
' line in DgvDetail, and a Set_ routine clears the row's cells, rewrites them and calls
' CalcTotal(0) to recompute totals. Shared focus and key handlers recolour the entry controls and
' turn Enter into Tab. A change of selection in an account combo box reloads that box's master
' list. Set_TenderData builds Paym_Result from the rows, takes Tender_Balance from the balance
' line and inserts coupon denominations unless ChkOffline returns True.
Partial Public Class FrmTender
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Validate_ChequeData uses this as the exact character length the cheque date text must have,
    ''' so a 10-character date passes and a 9-character one is rejected.
    ''' </summary>
    Private Const FlexDtlRow As Integer = 10

#Region " Control Events "

    ''' <summary>
    ''' One handler serves several combo boxes. It compares the sender's name, ignoring case, and
    ''' reloads the master data for the matching account box. TxtGiftVoucherValue is wired in but
    ''' matches no branch, so its events do nothing here.
    ''' </summary>
    Private Sub ComboBox_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtCouponAc.SelectionChangeCommitted, TxtCouponAc.SelectedIndexChanged, TxtCardAc.SelectionChangeCommitted, TxtCardAc.SelectedIndexChanged, TxtWalletAc.SelectionChangeCommitted, TxtWalletAc.SelectedIndexChanged, TxtNeftAc.SelectionChangeCommitted, TxtNeftAc.SelectedIndexChanged, TxtGiftVoucherAc.SelectionChangeCommitted, TxtGiftVoucherAc.SelectedIndexChanged, TxtGiftVoucherValue.SelectionChangeCommitted, TxtGiftVoucherValue.SelectedIndexChanged
        Try
            ' The sender is typed as Object, so the members used inside this With block are
            ' resolved by late binding at run time.
            With sender
                If .name.ToUpper = TxtCouponAc.Name.ToUpper Then
                    Get_Coupon_Mast()
                ElseIf .name.ToUpper = TxtCardAc.Name.ToUpper Then
                    Get_CreditCard_Mast()
                ElseIf .name.ToUpper = TxtWalletAc.Name.ToUpper Then
                    Get_Wallet_Mast()
                ElseIf .name.ToUpper = TxtNeftAc.Name.ToUpper Then
                    Get_Neft_Mast()
                ElseIf .name.ToUpper = TxtGiftVoucherAc.Name.ToUpper Then
                    Get_GiftVoucher_Mast()
                End If
            End With
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "ComboBox_SelectionChangeCommitted", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Gives the focused control the user's focus colours. For a TextBox, the caret goes one past
    ''' the last character, which puts it at the end so that typing adds to the text instead of
    ''' replacing it.
    ''' </summary>
    Private Sub TextBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtGiftVoucherAc.GotFocus, TxtNeftAc.GotFocus, TxtWalletAc.GotFocus, TxtCardAc.GotFocus, TxtCouponAc.GotFocus, TxtChqDate.GotFocus, TxtGiftVoucherValue.GotFocus
        Try
            With sender
                If sender.name = Chk_Disable_Print.Name Then
                    .forecolor = UserColourTextFocusBackColor
                Else
                    .BackColor = UserColourTextFocusBackColor
                    .forecolor = UserColourTextFocusForeColor
                End If
                If TypeOf sender Is TextBox Then
                    .SelectionStart = .TextLength + 1
                End If
            End With
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "TextBox_GotFocus", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Restores the normal colours when focus leaves. Check boxes get a transparent background, or
    ''' OrangeRed text for the print-disable box. Every other control gets the user's text colours.
    ''' </summary>
    Private Sub TextBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtGiftVoucherAc.LostFocus, TxtNeftAc.LostFocus, TxtWalletAc.LostFocus, TxtCardAc.LostFocus, TxtCouponAc.LostFocus, TxtChqDate.LostFocus, TxtGiftVoucherValue.LostFocus
        Try
            With sender
                If TypeOf (sender) Is CheckBox Then
                    If sender.name = Chk_Disable_Print.Name Then
                        .forecolor = Color.OrangeRed
                    Else
                        .BackColor = Color.Transparent
                        .forecolor = UserColourTextForeColor
                    End If
                Else
                    .BackColor = UserColourTextBackColor
                    .forecolor = UserColourTextForeColor
                End If
            End With
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "TextBox_LostFocus", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' SuppressKeyPress stops the Enter character from reaching the control, and the Tab keystroke
    ''' that is sent moves focus to the next control in tab order.
    ''' </summary>
    Private Sub TextBox_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtGiftVoucherAc.KeyDown, TxtNeftAc.KeyDown, TxtWalletAc.KeyDown, TxtCardAc.KeyDown, TxtCouponAc.KeyDown, TxtChqDate.KeyDown
        Try
            If e.KeyCode = Keys.Enter Then
                e.SuppressKeyPress = True
                e.Handled = True
                SendKeys.Send("{tab}")
            End If
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "TextBox_KeyDown", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

#End Region

#Region " Cash Data "


    ''' <summary>
    ''' The result starts as True and turns False only on a failed check. That means an exception
    ''' raised after this line still returns True once ShowErrorMsg has run.
    ''' </summary>
    Private Function Validate_CashData() As Boolean
        Try
            Validate_CashData = True
            ' Val returns 0 for blank or non-numeric text, so an empty cash box skips every check
            ' and lets the row be cleared.
            If Val(TxtCashRecd.Text) = 0 Then Exit Function

            With DgvTender
                ' The excess check applies only when column 7 of the current tender row is 1. It
                ' then reads row 8 of DgvDetail: if the label in column 0 starts with "BALA" in
                ' any case and the amount in column 1 is non-zero, the entry is refused.
                If Val(.Item(7, .CurrentRow.Index).Value) = 1 Then
                    With TxtCashRecd
                        If UCase(Mid(DgvDetail.Item(0, 8).Value, 1, 4)) = "BALA" And Val(DgvDetail.Item(1, 8).Value) <> 0 Then
                            Call ShowMsg(Me.Name, "", "Excess tender not allowed", MsgBoxStyle.Critical)
                            If .Enabled And .Visible Then .Focus()
                            Validate_CashData = False : Exit Function
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Validate_CashData", ex, "", MsgBoxStyle.Critical)
        End Try
    End Function

    ''' <summary>
    ''' Calls Validate_CashData first and returns False only when validation fails. Columns 17 and 1
    ''' are blanked before anything is written, so a zero amount leaves the row empty. For example,
    ''' TxtCashRecd "500" writes 500, formatted with Format_AmtWithPaise, to both the received and
    ''' the considered column.
    ''' </summary>
    Private Function Set_CashData() As Boolean
        Try
            Dim Cash_Recd As Double
            Set_CashData = True
            If Validate_CashData() = False Then Set_CashData = False : Exit Function
            With DgvTender
                Cash_Recd = Val(TxtCashRecd.Text)
                .Item(17, .CurrentRow.Index).Value = "" ' cashreceived
                .Item(1, .CurrentRow.Index).Value = "" ' considered amt

                If Cash_Recd <> 0 Then
                    .Item(17, .CurrentRow.Index).Value = Format(Cash_Recd, Format_AmtWithPaise)
                    .Item(1, .CurrentRow.Index).Value = Format(Cash_Recd, Format_AmtWithPaise)
                End If
            End With

            Call CalcTotal(0)
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Set_CashData", ex, "", MsgBoxStyle.Critical)
        End Try
    End Function

    ''' <summary>
    ''' Loads column 17 of the current row into TxtCashRecd, selects the text when there is a stored
    ''' value, and focuses the box if it is visible and enabled.
    ''' </summary>
    Private Sub Get_CashData()
        Try
            With DgvTender
                TxtCashRecd.Text = Trim(.Item(17, .CurrentRow.Index).Value) 'cash received
                If Not Trim(.Item(17, .CurrentRow.Index).Value) = "" Then
                    Call Set_SelectText(TxtCashRecd)
                End If
                With TxtCashRecd
                    If .Visible And .Enabled Then .Focus()
                End With
            End With
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Get_CashData", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub


#End Region

#Region " Cheque Data "

    ''' <summary>
    ''' Checks run in a fixed order: amount against balance, then date, then number. A zero amount
    ''' returns True before the date and number checks. Unlike the cash and coupon checks, this
    ''' balance check does not depend on column 7.
    ''' </summary>
    Private Function Validate_ChequeData() As Boolean
        Try
            Validate_ChequeData = True

            With TxtChqAmount
                If Val(TxtChqAmount.Text) = 0 Then Exit Function
                If UCase(Mid(DgvDetail.Item(0, 8).Value, 1, 4)) = "BALA" And Val(DgvDetail.Item(1, 8).Value) <> 0 Then
                    Call ShowMsg(Me.Name, "", "Excess tender not allowed", MsgBoxStyle.Critical)
                    If .Enabled And .Visible Then .Focus()
                    Validate_ChequeData = False : Exit Function
                End If
            End With

            With TxtChqDate
                If .Text = "" Then
                    Call ShowMsg(Me.Name, "", "Cheque date cannot be empty", MsgBoxStyle.Critical)
                    If .Enabled And .Visible Then .Focus()
                    Validate_ChequeData = False : Exit Function
                End If

                ' Besides being non-empty, the date text must be exactly FlexDtlRow characters
                ' long.
                If Not .Text = "" And Len(.Text) <> FlexDtlRow Then
                    Call ShowMsg(Me.Name, "", "Invalid Cheque date", MsgBoxStyle.Critical)
                    If .Enabled And .Visible Then .Focus()
                    Validate_ChequeData = False : Exit Function
                End If
            End With

            With TxtChqNo
                If .Text = "" Then
                    Call ShowMsg(Me.Name, "", "Cheque number cannot be empty", MsgBoxStyle.Critical)
                    If .Enabled And .Visible Then .Focus()
                    Validate_ChequeData = False : Exit Function
                End If
                ' Val rejects text that is not numeric or evaluates to zero, and the length test
                ' needs at least six characters. So "12345" fails, while "012345" passes because
                ' Val gives 12345 and the length is 6.
                If Val(.Text) = 0 Or Len(.Text) < 6 Then
                    Call ShowMsg(Me.Name, "", "Invalid Cheque number", MsgBoxStyle.Critical)
                    If .Enabled And .Visible Then .Focus()
                    Validate_ChequeData = False : Exit Function
                End If
            End With

        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Validate_ChequeData", ex, "", MsgBoxStyle.Critical)
        End Try
    End Function

    ''' <summary>
    ''' Blanks six columns first so that a zero amount clears the cheque from the row. A non-zero
    ''' amount goes into the amount, considered and reconciled columns (17, 1, 14), together with
    ''' the bank name, date and number in columns 11 to 13.
    ''' </summary>
    Private Function Set_ChequeData() As Boolean
        Try
            Set_ChequeData = True
            If Validate_ChequeData() = False Then Set_ChequeData = False : Exit Function
            Dim ChequeAmt As Double
            With DgvTender
                ChequeAmt = Val(TxtChqAmount.Text)
                .Item(17, .CurrentRow.Index).Value = "" 'amount
                .Item(1, .CurrentRow.Index).Value = "" ' considered amt
                .Item(14, .CurrentRow.Index).Value = "" 'reconciled amt
                .Item(11, .CurrentRow.Index).Value = "" 'BankName
                .Item(12, .CurrentRow.Index).Value = "" 'Cheque date
                .Item(13, .CurrentRow.Index).Value = "" 'chequeno

                If ChequeAmt <> 0 Then
                    .Item(17, .CurrentRow.Index).Value = Format(ChequeAmt, Format_AmtWithPaise)
                    .Item(1, .CurrentRow.Index).Value = Format(ChequeAmt, Format_AmtWithPaise)
                    .Item(14, .CurrentRow.Index).Value = Format(ChequeAmt, Format_AmtWithPaise)
                    .Item(11, .CurrentRow.Index).Value = TxtChqBankName.Text
                    ' The picker's Value is stored in the cell, and Get_ChequeData reads it back
                    ' as trimmed text.
                    .Item(12, .CurrentRow.Index).Value = TxtChqDate.Value
                    .Item(13, .CurrentRow.Index).Value = TxtChqNo.Text
                End If
            End With

            Call CalcTotal(0)
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Set_ChequeData", ex, "", MsgBoxStyle.Critical)
        End Try
    End Function

    ''' <summary>
    ''' The date is assigned only when a value is stored, so a blank row leaves the picker showing
    ''' its current date.
    ''' </summary>
    Private Sub Get_ChequeData()
        Try
            With DgvTender
                TxtChqAmount.Text = Trim(.Item(17, .CurrentRow.Index).Value) 'AMOUNT
                TxtChqBankName.Text = Trim(.Item(11, .CurrentRow.Index).Value) 'BANKNAME
                If Not Trim(.Item(12, .CurrentRow.Index).Value) = String.Empty Then
                    TxtChqDate.Value = Trim(.Item(12, .CurrentRow.Index).Value) 'Cheque Date
                End If
                TxtChqNo.Text = Trim(.Item(13, .CurrentRow.Index).Value) 'CHEQUENO
                ' The latest selectable cheque date is today plus the day count in column 34. For
                ' example, 30 allows post-dated cheques up to 30 days ahead, while blank or 0
                ' limits the date to today.
                TxtChqDate.MaxDate = Date.Today.AddDays(Val(.Item(34, .CurrentRow.Index).Value))
                If Not Trim(.Item(17, .CurrentRow.Index).Value) = "" Then Call Set_SelectText(TxtChqAmount)
                If Not Trim(.Item(13, .CurrentRow.Index).Value) = "" Then Call Set_SelectText(TxtChqNo)
                With TxtChqAmount
                    If .Visible And .Enabled Then .Focus()
                End With
            End With
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Get_ChequeData", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

#End Region

#Region " Set Tender Data "

    Private Sub Set_TenderData()
        Try
            Dim Rno, Cno As Integer
            Dim MyStr, ColStr As String

            With DgvTender
                MyStr = ""
                ' Rows are walked in order and the loop stops at the first row whose column 2 is
                ' zero or blank. Only rows with a non-zero amount in column 17 are serialized:
                ' cells are joined with "!#%&" and rows with "@$^*".
                For Rno = 0 To .RowCount - 1
                    If Val(.Item(2, Rno).Value) = 0 Then Exit For
                    If Not Val(.Item(17, Rno).Value) = 0 Then
                        ColStr = ""
                        For Cno = 0 To .ColumnCount - 1
                            ' The separator is added only once ColStr holds non-blank text, so
                            ' blank leading cells add none. Cells "", "5", "x" give "5!#%&x",
                            ' while a blank cell after the first value still gets a separator.
                            If Not Trim(ColStr) = "" Then ColStr = ColStr & "!#%&"
                            ColStr = ColStr & .Item(Cno, Rno).Value
                        Next
                        If Not Trim(MyStr) = "" Then MyStr = MyStr & "@$^*"
                        MyStr = MyStr & ColStr
                    End If
                Next
                ' Coupon denominations are inserted before the balance and result are published.
                Call Insert_Coupon_Denomination()
                Tender_Balance = 0
                ' Tender_Balance is taken from the amount on row 8 of DgvDetail, the same line the
                ' excess-tender checks read.
                Tender_Balance = Val(DgvDetail.Item(1, 8).Value)
                Paym_Result = MyStr
            End With
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Set_TenderData", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing when ChkOffline returns True. The loop starts at row 1, so row 0 is never
    ''' inserted. Each row with positive values in columns 6, 5, 2 and 4 becomes one insert: column
    ''' 6 as the coupon id, the numeric value of column 0 as the denomination, and the text of
    ''' column 0, with single quotes doubled, as the description. An exception ends the loop at the
    ''' failing row, and rows already executed stay inserted.
    ''' </summary>
    Private Sub Insert_Coupon_Denomination()
        Try
            If ChkOffline() = True Then Exit Sub
            Dim rno As Integer
            With DgvCoupon_Denom
                For rno = 1 To .RowCount - 1
                    If Val(.Item(6, rno).Value) > 0 And Val(.Item(5, rno).Value) > 0 And Val(.Item(2, rno).Value) > 0 And Val(.Item(4, rno).Value) > 0 Then
                        Sql = "Insert into med_coupon_denomination(mcd_couponid,mcd_coupon_denom,mcd_coupon_description,mcd_status) values ("
                        Sql = Sql & Val(.Item(6, rno).Value) & "," & Val(.Item(0, rno).Value) & ",'" & Replace("" & .Item(0, rno).Value, "'", "''") & "','" & "A" & "')"
                        Con.Execute(Sql)
                    End If
                Next rno
            End With
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Insert_Coupon_Denomination", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub


#End Region

#Region " Coupon Data "

    ''' <summary>
    ''' Runs the same balance check as cash, gated by column 7. When column 21 of the row is 1, it
    ''' also needs TxtCouponAc to carry a non-zero numeric Tag and non-blank text. A zero amount
    ''' returns True before any of these checks.
    ''' </summary>
    Private Function Validate_CouponData() As Boolean
        Try
            Validate_CouponData = True

            If Val(TxtCouponAmount.Text) = 0 Then Exit Function

            With DgvTender
                If Val(.Item(7, .CurrentRow.Index).Value) = 1 Then
                    With TxtCouponAmount
                        If UCase(Mid(DgvDetail.Item(0, 8).Value, 1, 4)) = "BALA" And Val(DgvDetail.Item(1, 8).Value) <> 0 Then
                            Call ShowMsg(Me.Name, "", "Excess tender not allowed", MsgBoxStyle.Critical)
                            If .Enabled And .Visible Then .Focus()
                            Validate_CouponData = False : Exit Function
                        End If
                    End With
                End If

                If Val(.Item(21, .CurrentRow.Index).Value) = 1 Then 'If tender=coupon and accountfield reqd is true then below validations 
                    With TxtCouponAc
                        If Val(.Tag) = 0 Then
                            Call ShowMsg(Me.Name, "", "Coupon A/c cannot be empty", MsgBoxStyle.Critical)
                            Validate_CouponData = False
                            If .Visible And .Enabled Then .Focus()
                            Exit Function
                        End If
                        If Trim(.Text) = "" Then
                            Call ShowMsg(Me.Name, "", "Coupon name cannot be empty", MsgBoxStyle.Critical)
                            Validate_CouponData = False
                            If .Visible And .Enabled Then .Focus()
                            Exit Function
                        End If

                    End With
                End If
            End With

        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Validate_CouponData", ex, "", MsgBoxStyle.Critical)
        End Try
    End Function


    ''' <summary>
    ''' Only columns 17, 1, 14, 16 and 18 are blanked first. Columns 3, 22 and 15 are written only
    ''' for a non-zero amount, so a zero amount leaves their earlier values in place.
    ''' </summary>
    Private Function Set_CouponData() As Boolean
        Try
            Dim Amt As Double
            Set_CouponData = True

            If Validate_CouponData() = False Then Set_CouponData = False : Exit Function

            With DgvTender
                Amt = Val(TxtCouponAmount.Text)
                .Item(17, .CurrentRow.Index).Value = "" 'amount
                .Item(1, .CurrentRow.Index).Value = "" ' considered amt
                .Item(14, .CurrentRow.Index).Value = "" 'reconciled amt
                .Item(16, .CurrentRow.Index).Value = "" 'ServiceCharge
                .Item(18, .CurrentRow.Index).Value = "" 'Couponserial


                If Amt <> 0 Then
                    .Item(17, .CurrentRow.Index).Value = Format(Amt, Format_AmtWithPaise)
                    .Item(1, .CurrentRow.Index).Value = Format(Amt, Format_AmtWithPaise)
                    .Item(14, .CurrentRow.Index).Value = Format(Amt, Format_AmtWithPaise)
                    ' The coupon account is stored as the numeric Tag of TxtCouponAc in column 3,
                    ' and its display text in column 22.
                    .Item(3, .CurrentRow.Index).Value = Val(TxtCouponAc.Tag)
                    .Item(22, .CurrentRow.Index).Value = TxtCouponAc.Text
                    ' The service-charge percentage is formatted with one decimal, so "12" becomes
                    ' "12.0", and the service-charge amount uses the standard paise format.
                    .Item(15, .CurrentRow.Index).Value = Format(Val(TxtCouponSrChrgPerc.Text), "#0.0")
                    .Item(16, .CurrentRow.Index).Value = Format(Val(TxtCouponSrChrgAmt.Text), Format_AmtWithPaise)
                    Dim SerialStr As String = ""
                    ' The serial string in column 18 is built from the rows of DgvCoupon_Denom by
                    ' get_Serial_Data, with the two fixed arguments shown.
                    SerialStr = get_Serial_Data(DgvCoupon_Denom, "zyxwv", "edcba")
                    .Item(18, .CurrentRow.Index).Value = SerialStr
                End If
            End With

            ' CalcTotal(0) runs after every successful set, as in the cash and cheque routines, so
            ' the totals match the updated row.
            Call CalcTotal(0)
        Catch ex As Exception
            Call ShowErrorMsg(Me.Name, "Set_CouponData", ex, "", MsgBoxStyle.Critical)
        End Try
    End Function

#End Region

End Class
