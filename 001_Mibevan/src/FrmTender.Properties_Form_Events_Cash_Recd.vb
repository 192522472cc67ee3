' Drives the tender (payment) screen: the properties pass settings in and out, Load configures the
' card and UPI integration checkboxes, and the first Activated event shows the first visible
' tender row's frame. Key handlers move between tenders through Exitscreen, using the tender
' grid's current row and column 2. Two shared handlers serve every amount box: they push values
' into Set_Tender_Amount, recompute service charge with Get_ServiceCharge and refresh totals with
' CalcTotal(0). The flags Initial_Loading, Navigate_Tender_Grid and Block_TextChanged_Event carry
' state between these events, so Load must run before the first Activated.
Partial Public Class FrmTender
    Inherits System.Windows.Forms.Form

    Public Property Tender_Hide_Tender_List() As String
        Get
            Return Prop_Hide_Tender_List
        End Get
        Set(ByVal Value As String)
            Prop_Hide_Tender_List = Value
        End Set
    End Property


    Public Property Tender_Customer_Code() As Integer
        Get
            Return Prop_Customer_code
        End Get
        Set(ByVal Value As Integer)
            Prop_Customer_code = Value
        End Set
    End Property

    ''' <summary>
    ''' The value is readable only until the form activates, because the Activated handler blanks
    ''' the backing field on every activation.
    ''' </summary>
    Public Property Tender_DefaultPayment() As String
        Get
            Return Prop_DefaultPayment
        End Get
        Set(ByVal Value As String)
            Prop_DefaultPayment = Value
        End Set
    End Property

    Public Property Tender_Bill_Mode() As String
        Get
            Return Prop_Tender_Bill_Mode
        End Get
        Set(ByVal Value As String)
            Prop_Tender_Bill_Mode = Value
        End Set
    End Property

    Public Property Tender_PBill_No() As String
        Get
            Return Prop_Tender_PBill_No
        End Get
        Set(ByVal Value As String)
            Prop_Tender_PBill_No = Value
        End Set
    End Property


    ''' <summary>
    ''' Read-only to callers; nothing in this file assigns Prop_Disable_Bill_Print.
    ''' </summary>
    Public ReadOnly Property Tender_Disable_Bill_Print() As Boolean
        Get
            Return Prop_Disable_Bill_Print
        End Get
    End Property

    Private Sub FrmTender_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Try
            ' Cleared on every activation, including the first, so reading Tender_DefaultPayment
            ' afterwards returns an empty string.
            If Prop_DefaultPayment <> "" Then Prop_DefaultPayment = ""

            ' Initial_Loading is set by Load, so the frame setup below runs once; later
            ' activations, such as returning from a dialog, keep whichever frame is showing.
            If Initial_Loading = True Then
                Initial_Loading = False
                ' All frames are hidden first, then the frame for the first row with nonzero
                ' height is shown; zero-height rows are skipped, and if every row has zero height
                ' no frame is shown.
                Hide_TenderFrame()

                With DgvTender
                    For i = 0 To .RowCount - 1
                        If .Rows(i).Height <> 0 Then
                            Show_TenderFrame(i)
                            Exit Sub
                        End If
                    Next
                End With

            End If

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmTender_Activated", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub FrmTender_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown


        Try

            If e.KeyCode = Keys.Escape Then
                ' Suppressed so Escape never reaches the focused control before the screen is
                ' left.
                e.SuppressKeyPress = True
                e.Handled = True
                Exitscreen(0, 0, -1)

            ElseIf Navigate_Tender_Grid = True And e.Shift = False And (e.KeyCode = Keys.Down Or e.KeyCode = Keys.Up) Then

                ' Reached only while Navigate_Tender_Grid is still True and Shift is not held;
                ' Down passes True and Up passes False to Exitscreen.
                Dim Down As Boolean = False

                e.SuppressKeyPress = True
                e.Handled = True

                If e.KeyCode = Keys.Down Then
                    Down = True
                End If

                With DgvTender
                    ' Column 2 of the current row goes through Val, so a blank or non-numeric cell
                    ' sends 0.
                    Exitscreen(0, Val(.Item(2, .CurrentRow.Index).Value), -1, Down)
                End With


            Else
                ' Any other key turns arrow navigation off, so Up and Down then go to the focused
                ' control; in this file only Load sets the flag back to True.
                Navigate_Tender_Grid = False

            End If

        Catch ex As Exception
            ShowErrorMsg(Me.Name, sender.name & "_KeyDown", ex, , MsgBoxStyle.Critical)
        End Try


    End Sub

    Private Sub FrmTender_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles Me.KeyPress
        Try

            With DgvTender
                ' Only letters A to Z are acted on; digits and punctuation fall through untouched.
                If InStr(1, "ABCDEFGHIJKLMNOPQRSTUVWXYZ", UCase(e.KeyChar)) <> 0 Then
                    ' Returning here before e.Handled leaves the letter to the control that has
                    ' focus.
                    If MyActiveControl() = False Then Exit Sub
                    e.Handled = True

                    For i = 0 To .RowCount - 1
                        ' The uppercased key is compared with the first character of column 0
                        ' exactly as stored, so a tender name with a lowercase first letter never
                        ' matches; the first visible match wins.
                        If .Rows(i).Visible = True And UCase(e.KeyChar) = Strings.Left(.Item(0, i).Value, 1) Then

                            ' Pressing the letter of the row that is already current does nothing;
                            ' otherwise Exitscreen gets the current row's column 2 value and the
                            ' target row index.
                            If (.CurrentRow.Index <> i) Then Exitscreen(0, .Item(2, .CurrentRow.Index).Value, i, True)
                            Exit For

                        End If
                    Next

                End If

            End With

        Catch ex As Exception
            ShowErrorMsg(Me.Name, sender.name & "_KeyPress", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub FrmTender_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try

            ' Fixed size, set before DesignForm lays out the controls.
            Me.Width = 767
            Me.Height = 415

            BackColor = UserColourTextBackColor

            CrCardTerminal_Integration_Option = Val(Get_Config_Value(15, 16))
            UPITerminal_Integration_Option = Val(Get_Config_Value(15, 36))

            ' A nonzero option shows the checkbox, which starts checked only when integration is
            ' already disabled, because a tick means disabled.
            If CrCardTerminal_Integration_Option <> 0 Then
                ChkCrCardInteg.Visible = True
                lblCrcardInteg.Visible = True
                ChkCrCardInteg.CheckState = CheckState.Unchecked
                If Disable_CrCard_Integration = True Then ChkCrCardInteg.CheckState = CheckState.Checked
            End If

            If UPITerminal_Integration_Option <> 0 Then
                ChkUPIInteg.Visible = True
                lblUPIInteg.Visible = True
                ChkUPIInteg.CheckState = CheckState.Unchecked
                If Disable_UPI_Integration = True Then ChkUPIInteg.CheckState = CheckState.Checked
            End If


            SetThemes(Me, True)


            ' Set before DesignForm and consumed by the first Activated event.
            Initial_Loading = True
            DesignForm()
            ' Computes the totals once so the screen opens with current figures.
            CalcTotal(0)
            Navigate_Tender_Grid = True

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmTender_Load", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub


    Private Sub CmdNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNo_01.Click, CmdNo_02.Click, CmdNo_04.Click, CmdNo_05.Click,
                CmdNo_03.Click, CmdNo_06.Click, CmdNo_12.Click, CmdNo_14.Click, CmdNo_07.Click

        ' Every No button calls the same exit with tender 0 and row -1.
        Exitscreen(1, 0, -1)
    End Sub

    Private Sub CmdYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdYes_01.Click, CmdYes_02.Click, CmdYes_04.Click, CmdYes_05.Click, CmdYes_03.Click _
                , CmdYes_06.Click, CmdYes_12.Click, CmdYes_14.Click, CmdYes_07.Click


        ' The tender number is the button-name suffix: CmdYes_05 becomes "05". Both sides are
        ' uppercased, so the prefix is stripped whatever its casing.
        Exitscreen(1, Replace(sender.name.ToString.ToUpper, "CmdYes_".ToUpper, ""), -1)
    End Sub

    Private Sub ChkCrCardInteg_Click(sender As Object, e As EventArgs) Handles ChkCrCardInteg.Click
        ' Checked means integration is disabled, matching how Load sets the box.
        Disable_CrCard_Integration = ChkCrCardInteg.Checked
    End Sub

    Private Sub ChkUPIInteg_Click(sender As Object, e As EventArgs) Handles ChkUPIInteg.Click
        Disable_UPI_Integration = ChkUPIInteg.Checked
    End Sub


    Private Sub TxtCashRecd_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _
            TxtCashRecd.KeyDown, TxtChqAmount.KeyDown, TxtCouponAmount.KeyDown, TxtCouponValue.KeyDown, TxtCouponSerial.KeyDown, TxtCouponCount.KeyDown,
            TxtCardAmount.KeyDown, TxtCreditAmount.KeyDown, TxtDueAmount.KeyDown, TxtWalletAmount.KeyDown, TxtNeftAmount.KeyDown, TxtGiftVoucherAmount.KeyDown,
            TxtGiftVoucherSerial.KeyDown, TxtGiftVoucherValue.KeyDown

        ' One handler serves every amount box; the sender's name picks the branch, and the last
        ' branch covers the plain amount boxes.
        Try
            With sender
                If .name.toupper = TxtCouponValue.Name.ToUpper Then
                    If e.KeyCode = Keys.Enter Then

                        ' Enter on an empty or zero coupon value moves focus to CmdYes_05 to
                        ' confirm. Otherwise a Tab is queued before validation runs, and a failed
                        ' validation swallows the Enter.
                        If Val(.Text) = 0 Then
                            With CmdYes_05
                                If .Visible = True And .Enabled = True Then .Focus()
                            End With
                        Else
                            SendKeys.Send("{Tab}")

                            If Validate_Coupon_Denom() = False Then
                                e.SuppressKeyPress = True
                                e.Handled = True
                                Exit Sub
                            End If
                        End If

                    End If

                ElseIf .name.toupper = TxtCouponCount.Name.ToUpper Then
                    If e.Shift = False And (e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Up) Then

                        ' Without the flag, clearing the count would run the TextChanged coupon
                        ' logic: Len is 0, so the grid's column 2 would be set to Val(Tag) alone.
                        Block_TextChanged_Event = True
                        .Text = ""
                        Block_TextChanged_Event = False

                        With TxtCouponValue
                            ' Enter blanks the coupon value for the next entry, while Up keeps it
                            ' and selects it for editing.
                            If e.KeyCode = Keys.Enter Then
                                .Text = ""
                            Else
                                Set_SelectText(TxtCouponValue)
                            End If

                            If .Visible = True And .Enabled = True Then .Focus()
                        End With

                        e.SuppressKeyPress = True
                        e.Handled = True
                    End If

                ElseIf .name.toupper = TxtCouponSerial.Name.ToUpper Then
                    If e.KeyCode = Keys.Enter Then
                        ' A failed denomination check leaves the serial in place; on success it
                        ' falls through and is reset below.
                        If Validate_Coupon_Denom() = False Then
                            e.SuppressKeyPress = True
                            e.Handled = True
                            Exit Sub
                        End If

                    End If

                    If e.Shift = False And (e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Up) Then
                        TxtCouponSerial.Text = ""

                        With TxtCouponValue
                            If e.KeyCode = Keys.Enter Then
                                .Text = ""
                            Else
                                Set_SelectText(TxtCouponValue)
                            End If

                            If .Visible = True And .Enabled = True Then .Focus()
                        End With

                        e.SuppressKeyPress = True
                        e.Handled = True
                    End If

                ElseIf .name.toupper = TxtGiftVoucherSerial.Name.ToUpper Then
                    If e.KeyCode = Keys.Enter Then
                        ' Only a non-empty serial is validated; a valid one moves focus to the
                        ' value box.
                        If .text <> "" Then
                            If Validate_GiftVoucher_SerialNo(.text) = False Then
                                e.SuppressKeyPress = True
                                e.Handled = True
                                Exit Sub
                            Else
                                If TxtGiftVoucherValue.Visible = True And TxtGiftVoucherValue.Enabled = True Then
                                    TxtGiftVoucherValue.Focus()
                                End If
                            End If

                        End If

                    End If


                    If e.Shift = False And (e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Up) Then
                        ' Enter on an empty serial moves focus to CmdYes_07 to confirm; Up never
                        ' does.
                        If e.KeyCode <> Keys.Up And .text = "" Then
                            With CmdYes_07

                                If .Visible = True And .Enabled = True Then
                                    .Focus()
                                End If

                            End With
                        End If

                        e.SuppressKeyPress = True
                        e.Handled = True

                        ' The serial is kept only while the value box is showing; otherwise Enter
                        ' or Up blanks it.
                        If TxtGiftVoucherValue.Visible = False Then
                            .text = ""
                        End If

                    End If

                ElseIf .name.toupper = TxtGiftVoucherValue.Name.ToUpper Then

                    If e.KeyCode = Keys.Enter Then

                        ' A value is only recorded against a serial; with an empty serial, Enter
                        ' does nothing here.
                        If TxtGiftVoucherSerial.Text <> "" Then
                            With DgvGiftVoucher_Denom
                                ' Format "#0" stores a whole number in column 1 of the current
                                ' gift voucher row, so 250.75 is stored as 251; the grid total
                                ' then becomes the tender amount.
                                .Item(1, .CurrentRow.Index).Value = Format(Val(TxtGiftVoucherValue.Text), "#0")
                                TxtGiftVoucherAmount.Text = Calc_GifrVoucher_Denom()
                                Set_Tender_Amount(1, Val(TxtGiftVoucherAmount.Text))
                                CalcTotal(0)
                            End With

                            With TxtGiftVoucherSerial
                                ' The serial box grows by the value box's width and the value box
                                ' is hidden (the With here is the sender again), returning to the
                                ' single-box layout.
                                .Width += TxtGiftVoucherValue.Width
                                .Text = ""

                                If .Visible = True And .Enabled = True Then
                                    .Focus()
                                End If

                            End With

                            .Visible = False
                        End If

                    End If

                Else


                    If e.KeyCode = Keys.Enter Then
                        ' Enter on a blank or zero amount fills it from DgvDetail row 8, column 1.
                        ' For boxes also handled by TextChanged, that assignment already updates
                        ' the tender amount and totals, and the calls below repeat it.
                        If Val(.text) = 0 Then

                            .text = Val(DgvDetail.Item(1, 8).Value)
                            Set_Tender_Amount(1, Val(.text))

                            If sender.name.ToUpper = TxtCouponAmount.Name.ToUpper Then
                                Get_ServiceCharge(TxtCouponSrChrgPerc, TxtCouponSrChrgAmt, TxtCouponAmount, TxtCouponTotal)
                            End If

                            If sender.name.ToUpper = TxtCardAmount.Name.ToUpper Then
                                Get_ServiceCharge(TxtCardSrChrgPerc, TxtCardSrChrgAmt, TxtCardAmount, TxtCardTotal)
                                ' For card payments the tender amount is replaced by the card
                                ' total from Get_ServiceCharge, not the bare amount.
                                Set_Tender_Amount(1, Val(TxtCardTotal.Text))
                            End If

                            CalcTotal(0)
                        End If
                    End If
                End If
            End With

        Catch ex As Exception
            ShowErrorMsg(Me.Name, sender.name & "_KeyDown", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub TxtCashRecd_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtCashRecd.TextChanged, TxtChqAmount.TextChanged,
        TxtCouponAmount.TextChanged, TxtCouponSrChrgPerc.TextChanged, TxtCouponCount.TextChanged, TxtCardSrChrgPerc.TextChanged, TxtCardAmount.TextChanged,
        TxtCreditAmount.TextChanged, TxtDueAmount.TextChanged, TxtWalletAmount.TextChanged, TxtNeftAmount.TextChanged, TxtGiftVoucherAmount.TextChanged

        Try
            ' Set while code clears a box, so that change is not treated as user input.
            If Block_TextChanged_Event = True Then Exit Sub

            With sender
                If .name.toupper = TxtCouponCount.Name.ToUpper Then

                    With DgvCoupon_Denom
                        ' The grid row's denomination must equal the typed coupon value; otherwise
                        ' the count is rejected and blanked.
                        If Val(.Item(1, .CurrentRow.Index).Value) <> Val(TxtCouponValue.Text) Then
                            ShowMsg(Me.Name,, "Selected value is not confirmed", MsgBoxStyle.Critical)
                            sender.text = ""
                            Exit Sub
                        End If

                        ' A non-empty zero count such as "0" is stored as typed; anything else
                        ' adds the box's Tag, so count "2" with Tag "3" stores 5, and an empty box
                        ' stores 3.
                        If Val(sender.text) = 0 And Len(sender.text) > 0 Then
                            .Item(2, .CurrentRow.Index).Value = sender.text
                        Else
                            .Item(2, .CurrentRow.Index).Value = Val(sender.text) + Val(sender.tag)
                        End If

                    End With

                    ' Assigning TxtCouponAmount.Text also raises this handler for that box, so the
                    ' tender amount, service charge and totals are computed once there and again
                    ' here.
                    TxtCouponAmount.Text = Calc_Coupon_Denom()
                    Set_Tender_Amount(1, Val(TxtCouponAmount.Text))
                    Get_ServiceCharge(TxtCouponSrChrgPerc, TxtCouponSrChrgAmt, TxtCouponAmount, TxtCouponTotal)
                    CalcTotal(0)
                    Exit Sub


                ' Percentage boxes are not tender amounts, so they skip Set_Tender_Amount and only
                ' recompute service charge below.
                ElseIf .name.toupper = TxtCouponSrChrgPerc.Name.ToUpper Or .name.toupper = TxtCardSrChrgPerc.Name.ToUpper Then
                    'Do Nothing
                Else
                    Set_Tender_Amount(1, Val(.text))
                End If

                If .name.toupper = TxtCouponAmount.Name.ToUpper Or .name.toupper = TxtCouponSrChrgPerc.Name.ToUpper Then Get_ServiceCharge(TxtCouponSrChrgPerc, TxtCouponSrChrgAmt, TxtCouponAmount, TxtCouponTotal)

                If .name.toupper = TxtCardAmount.Name.ToUpper Or .name.toupper = TxtCardSrChrgPerc.Name.ToUpper Then
                    Get_ServiceCharge(TxtCardSrChrgPerc, TxtCardSrChrgAmt, TxtCardAmount, TxtCardTotal)
                    ' As in the KeyDown handler, the card tender amount is overwritten with amount
                    ' plus service charge from the total box.
                    Set_Tender_Amount(1, Val(TxtCardTotal.Text))
                End If

                If .name.toupper = TxtWalletAmount.Name.ToUpper Then
                    ' A QR code is generated only for a positive amount; zero or blank leaves the
                    ' previous image showing.
                    If Val(TxtWalletAmount.Text) > 0 Then
                        PicWalletQRCode.Image = MyQrCode.Get_UPI_QR_Code(Cfg_UPI_ID, Val(TxtWalletAmount.Text), "")
                    End If
                End If

                ' Every path except the coupon count branch, which exits early after its own call,
                ' ends with one total refresh.
                CalcTotal(0)

            End With

        Catch ex As Exception
            ShowErrorMsg(Me.Name, sender.name & "_TextChanged", ex, , MsgBoxStyle.Critical)
        End Try
    End Sub


End Class
