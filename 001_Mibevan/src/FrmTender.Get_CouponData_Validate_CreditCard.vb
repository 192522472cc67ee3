' Fills the coupon entry panel from the current tender row and checks card tender entries before
' they are accepted. Get_CouponData reads flag columns of DgvTender's current row to enable or
' lock the coupon fields, copies amounts and the account, rebuilds DgvCoupon_Denom from a
' delimited string, then moves focus. Validate_CreditCardData checks TxtCardAmount against the
' balance row of DgvDetail, then TxtCardAc and DgvCard_Denom, and, when terminal integration is
' on, passes the card total to CrCardTerminalIntegration. Both depend on shared settings such as
' CrCardTerminal_Integration_Option and Tender_Bill_Mode.
Imports Bpartner.ModTender_Variables
Partial Public Class FrmTender
    Inherits System.Windows.Forms.Form


#Region "Credit Card / Forex Card / E-Wallet"

#Region "COUPONS"
    Private Sub Get_CouponData()
        Try
            With DgvTender
                ' Every field is re-enabled first so the checks below only ever disable, and
                ' nothing locked for an earlier row carries over.
                TxtCouponAc.Enabled = True : TxtCouponSrChrgPerc.Enabled = True : TxtCouponAmount.Enabled = True
                TxtCouponValue.Enabled = True : TxtCouponCount.Enabled = True
                TxtCouponValue.Text = "" : TxtCouponSerial.Text = "" : TxtCouponCount.Text = ""

                ' Column 21 at 0, or any text in column 31, locks the account; column 21 at 1 or
                ' column 20 at 0 locks the service charge percent.
                If Val(.Item(21, .CurrentRow.Index).Value) = 0 Then TxtCouponAc.Enabled = False
                If Trim(.Item(31, .CurrentRow.Index).Value) <> "" Then TxtCouponAc.Enabled = False
                If Val(.Item(21, .CurrentRow.Index).Value) = 1 Then TxtCouponSrChrgPerc.Enabled = False
                If Val(.Item(20, .CurrentRow.Index).Value) = 0 Then TxtCouponSrChrgPerc.Enabled = False
                If Val(.Item(8, .CurrentRow.Index).Value) = 1 Then TxtCouponAmount.Enabled = False
                If Val(.Item(8, .CurrentRow.Index).Value) = 2 Then TxtCouponAmount.Enabled = False
                ' In a single-line If both statements after Then are conditional, so column 8 at 0
                ' locks value and count together; column 8 at 1 or 2 locks the amount instead.
                If Val(.Item(8, .CurrentRow.Index).Value) = 0 Then TxtCouponValue.Enabled = False : TxtCouponCount.Enabled = False
                TxtCouponAmount.Text = Trim(.Item(17, .CurrentRow.Index).Value)
                TxtCouponAc.Tag = .Item(3, .CurrentRow.Index).Value
                ' A stored account name in column 22 wins; with none, the first list entry is
                ' selected.
                If Not Trim(.Item(22, .CurrentRow.Index).Value) = String.Empty Then TxtCouponAc.Text = .Item(22, .CurrentRow.Index).Value
                If TxtCouponAc.Text = String.Empty Then TxtCouponAc.SelectedIndex = 0
                TxtCouponSrChrgPerc.Text = .Item(15, .CurrentRow.Index).Value
                TxtCouponSrChrgAmt.Text = .Item(16, .CurrentRow.Index).Value
                Show_coupon_tobe_recd()

                '''FLEX DATA
                If Trim(.Item(18, .CurrentRow.Index).Value) <> "" Then
                    Dim FlexStr As String
                    Dim FlexList As String()
                    Dim FlexListNames As String()
                    Dim FlexUpperBound, FlexUpperBound_Names As Integer
                    Dim i, j As Integer
                    FlexStr = Trim(.Item(18, .CurrentRow.Index).Value)

                    With DgvCoupon_Denom
                        ' Cutting to one row keeps only row 0, so flex records are written from
                        ' row 1 down.
                        .RowCount = 1
                        ' Records are split on "zyxwv" and fields on "edcba". For example,
                        ' "1edcba10zyxwv2edcba5" gives row 1 = "1","10" and row 2 = "2","5", each
                        ' field going to the next column from 0.
                        FlexList = Split(FlexStr, "zyxwv")
                        FlexUpperBound = UBound(FlexList)
                        For i = 0 To FlexUpperBound
                            FlexListNames = Split(FlexList(i), "edcba")
                            .Rows.Add()
                            FlexUpperBound_Names = UBound(FlexListNames)
                            For j = 0 To FlexUpperBound_Names
                                .Item(j, i + 1).Value = FlexListNames(j)
                            Next
                        Next
                    End With
                Else

                    With DgvCoupon_Denom
                        .RowCount = 1
                        ' With no flex data the grid is reset to row 0 plus one empty row.
                        .RowCount = 2
                    End With
                End If
                ' Existing amount and percent text is selected so typing replaces it.
                If Not Trim(.Item(17, .CurrentRow.Index).Value) = "" Then Set_SelectText(TxtCouponAmount)
                If Not Trim(.Item(15, .CurrentRow.Index).Value) = "" Then Set_SelectText(TxtCouponSrChrgPerc)
                ' Focus calls run in order and the last one that succeeds wins, so the account
                ' field takes priority over amount, and amount over value.
                With TxtCouponValue : If .Visible = True And .Enabled = True Then .Focus()
                End With
                With TxtCouponAmount : If .Visible = True And .Enabled = True Then .Focus()
                End With
                With TxtCouponAc : If .Visible = True And .Enabled = True Then .Focus()
                End With

            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Get_CouponData", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region
#Region "CREDIT CARD / FOREX CARD"
    Private Function Validate_CreditCardData() As Boolean
        Try
            ' The result starts as True; a zero card amount skips every check and returns True.
            Validate_CreditCardData = True
            If Val(TxtCardAmount.Text) = 0 Then GoTo Validate_CreditCardData_End
            With TxtCardAmount
                ' Row 8 of DgvDetail is taken as the balance line: a label starting "BALA" with a
                ' nonzero value means the tender exceeds the bill.
                If UCase(Mid(DgvDetail.Item(0, 8).Value, 1, 4)) = "BALA" And Val(DgvDetail.Item(1, 8).Value) <> 0 Then
                    ShowMsg(Me.Name, "", "Excess tender not allowed", MsgBoxStyle.Critical)
                    If .Enabled = True And .Visible = True Then .Focus()
                    Return False
                End If
            End With
            With DgvTender
                ' Column 21 at 1 requires both an account id in the Tag and a name in the text.
                If Val(.Item(21, .CurrentRow.Index).Value) = 1 Then
                    With TxtCardAc
                        If Val(.Tag) = 0 Then
                            ShowMsg(Me.Name, "", "CreditCard A/c cannot be empty", MsgBoxStyle.Critical)
                            If .Visible = True And .Enabled = True Then .Focus()
                            Return False
                        End If
                        If Trim(.Text) = "" Then
                            ShowMsg(Me.Name, "", "CreditCard name cannot be empty", MsgBoxStyle.Critical)
                            If .Visible = True And .Enabled = True Then .Focus()
                            Return False
                        End If
                    End With
                End If
                ' Card number and authentication are only demanded when no terminal is integrated
                ' or the bill is being edited. The authentication error needs rows 1 and 2 both
                ' visible and both blank.
                If Val(.Item(9, .CurrentRow.Index).Value) = 1 Then
                    With DgvCard_Denom
                        If (CrCardTerminal_Integration_Option = 0 Or Tender_Bill_Mode = "EDIT") And Trim(.Item(1, 0).Value) = "" Then
                            ShowMsg(Me.Name, "", "CreditCard number cannot be empty", MsgBoxStyle.Critical)
                            .CurrentCell = .Item(1, 0)
                            If .Visible = True And .Enabled = True Then .Focus()
                            Return False
                        End If
                        If (CrCardTerminal_Integration_Option = 0 Or Tender_Bill_Mode = "EDIT") And DgvCard_Denom.Rows(1).Visible = True And Trim(.Item(1, 1).Value) = "" And DgvCard_Denom.Rows(2).Visible = True And Trim(.Item(1, 2).Value) = "" Then
                            ShowMsg(Me.Name, "", "CreditCard Authentication number cannot be empty", MsgBoxStyle.Critical)
                            .CurrentCell = .Item(1, 1)
                            If .Visible = True And .Enabled = True Then .Focus()
                            Return False
                        End If
                    End With
                End If
            End With
            If CrCardTerminal_Integration_Option <> 0 And CrCardTerminal_Integration_Tag = True And Disable_CrCard_Integration = False Then
                Dim AutentMsgId As Integer = 0
                Dim CardNoMsgId As Integer = 0
                ' Options 3 and 5 select their message id pairs; any other option passes 0 for
                ' both.
                Select Case CrCardTerminal_Integration_Option
                    Case 3
                        AutentMsgId = 3005
                        CardNoMsgId = 3006
                    Case 5
                        AutentMsgId = 3009
                        CardNoMsgId = 3010
                End Select
                ' In EDIT mode the terminal is not called; the function shows the message and
                ' leaves with its result still True.
                If Tender_Bill_Mode = "EDIT" Then
                    ShowMsg(Me.Name, "Credit Card Integration", "Please swipe the credit card manually", MsgBoxStyle.Critical)
                    Exit Function
                Else
                    ' A failed terminal exchange for the card total rejects the tender.
                    If CrCardTerminalIntegration(CrCardTerminal_Integration_Option, AutentMsgId, CardNoMsgId, Tender_PBill_No, TxtCardTotal.Text, "CARD") = False Then Return False : Exit Function
                End If
            End If
Validate_CreditCardData_End:
        Catch ex As Exception
            ' Any exception makes validation fail after the error is shown.
            Validate_CreditCardData = False
            ShowErrorMsg(Me.Name, "Validate_CreditCardData", ex, "", MsgBoxStyle.Critical)
        End Try
    End Function

#End Region
#End Region

End Class
