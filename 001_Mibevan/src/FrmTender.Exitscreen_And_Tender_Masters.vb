' Handles leaving the tender entry form and loads the account lists used by several tender kinds.
' Exitscreen either closes the form or runs the chosen tender type's Set_*Data check; if the check
' passes, it moves the tender grid through Set_TenderFrame to the next row, the previous row or a
' chosen row. Each Fill_* method loads master rows into a named table of the shared Con_DataSet,
' copies name/code pairs into a combo box and then removes the table. The matching Get_* method
' re-reads the row of the selected combo item and sets the box's Text and Tag. Fill_* has to run
' before Get_*, because Get_* indexes the combo's Items by SelectedIndex.
Imports Bp_Panel.BP_Common
Imports Bp_Panel.BP_MessageBox
Partial Public Class FrmTender
    Inherits System.Windows.Forms.Form

#Region "Tender Exit Code"
    ''' <summary>
    ''' Leaves the current tender entry. CMDOK_Pressed and Navigate_TenderGrid_MoveDown are passed
    ''' unchanged to Set_TenderFrame. Goto_RowNo at its default of -1 means the target row is worked
    ''' out from the grid's current row.
    ''' </summary>
    Private Sub Exitscreen(ByVal CMDOK_Pressed As Boolean, ByVal TnderType As Integer, Optional ByVal Goto_RowNo As Integer = -1, Optional ByVal Navigate_TenderGrid_MoveDown As Boolean = True)
        Try
            Dim I As Integer
            With DgvTender
                ' Both values are cleared before any branch, so they are reset even when a
                ' Set_*Data check fails or the form closes.
                Tender_Balance = 0
                Paym_Result = ""
                ' Type 0 closes the form without running any tender check and without moving the
                ' grid.
                If TnderType = 0 Then
                    Me.Hide()
                    Close()
                    MyBase.Dispose()
                    Exit Sub
                End If
                ' Example: with current row 3, moving down gives 4 and moving up gives 2. No
                ' bounds check is done here, so row 0 moving up yields -1.
                If Navigate_TenderGrid_MoveDown Then
                    I = .CurrentRow.Index + 1
                Else
                    I = .CurrentRow.Index - 1
                End If
                ' An explicit row overrides the computed one. For example, Goto_RowNo 0 sends the
                ' grid to the first row whatever the direction.
                If Goto_RowNo > -1 Then I = Goto_RowNo
                ' A type not listed below, such as 8 or 13, does nothing past the resets above.
                Select Case TnderType
                    Case 1
                        ' When a Set_*Data check returns False, Exit Sub leaves the grid on its
                        ' current row, so the user stays on the failed tender.
                        If Not Set_CashData() Then Exit Sub
                        Set_TenderFrame(I, CMDOK_Pressed, Navigate_TenderGrid_MoveDown)
                    Case 2
                        If Not Set_ChequeData() Then Exit Sub
                        Set_TenderFrame(I, CMDOK_Pressed, Navigate_TenderGrid_MoveDown)
                    Case 3
                        If Not Set_CreditData() Then Exit Sub
                        Set_TenderFrame(I, CMDOK_Pressed, Navigate_TenderGrid_MoveDown)
                    Case 4
                        ' The terminal tag is True only while Set_CreditCardData runs after OK was
                        ' pressed. The single-line If/Else clears it on both outcomes, so it never
                        ' stays set after this call.
                        If CMDOK_Pressed Then CrCardTerminal_Integration_Tag = True
                        If Not Set_CreditCardData() Then CrCardTerminal_Integration_Tag = False : Exit Sub Else CrCardTerminal_Integration_Tag = False : Set_TenderFrame(I, CMDOK_Pressed, Navigate_TenderGrid_MoveDown)
                    Case 5
                        If Not Set_CouponData() Then Exit Sub
                        Set_TenderFrame(I, CMDOK_Pressed, Navigate_TenderGrid_MoveDown)
                    Case 6
                        If Not Set_DueData() Then Exit Sub
                        Set_TenderFrame(I, CMDOK_Pressed, Navigate_TenderGrid_MoveDown)
                    Case 14
                        ' Same pattern as type 4: UPITerminal_Integration_Tag is raised only for
                        ' OK and cleared whether Set_WalletData passes or fails.
                        If CMDOK_Pressed Then UPITerminal_Integration_Tag = True
                        If Not Set_WalletData() Then UPITerminal_Integration_Tag = False : Exit Sub Else UPITerminal_Integration_Tag = False : Set_TenderFrame(I, CMDOK_Pressed, Navigate_TenderGrid_MoveDown)
                    Case 12
                        If Not Set_NeftData() Then Exit Sub
                        Set_TenderFrame(I, CMDOK_Pressed, Navigate_TenderGrid_MoveDown)
                    Case 7
                        If Not Set_GiftVoucherData() Then Exit Sub
                        Set_TenderFrame(I, CMDOK_Pressed, Navigate_TenderGrid_MoveDown)
                End Select
            End With
        Catch ex As Exception
            ' Every exception in the exit path is reported with the method name instead of being
            ' raised to the caller.
            Call ShowErrorMsg(Me.Name, "Exitscreen", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

#Region "Coupon Subroutine -----------------------------------------------"
    ''' <summary>
    ''' Lists active coupons (Coupon_Status = 1) in TxtCouponAc as name/code pairs.
    ''' </summary>
    Private Sub Fill_Coupon_Mast()
        Dim DV As New DataView
        Try
            Sql = "Select Coupon_Name, Coupon_Code from Mast_Coupon where Coupon_Status = 1"
            ' Removing the table before Fill_DataSet means the fill begins with no table of this
            ' name in Con_DataSet. The same name is reused by Get_Coupon_Mast.
            Con.Remove_DataTable("Tender_coupon_Mast", False)
            Con.Fill_DataSet(Sql, "Tender_coupon_Mast", False)
            DV = New DataView(Con_DataSet.Tables("Tender_coupon_Mast"), _
                              RowFilter:="", sort:="", rowState:=DataViewRowState.CurrentRows)
            With TxtCouponAc
                Dim I As Integer : .Items.Clear()
                For I = 0 To DV.Count - 1
                    ' Each entry carries the display name and the code as text. Get_Coupon_Mast
                    ' later reads the code back through itemdata_id.
                    .Items.Add(New ItemData(DV.Item(I)("Coupon_Name").ToString, DV.Item(I)("Coupon_Code").ToString))
                Next
                ' With no active coupons, the list stays empty and the box text is left as it was.
                If DV.Count > 0 Then
                    .Text = DV.Item(0)("Coupon_Name").ToString
                End If
            End With
            Con.Remove_DataTable("Tender_coupon_Mast", False)
            DV.Dispose()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Coupon_Mast", ex, "", MsgBoxStyle.Critical)
        Finally
            ' The Finally block removes the table and disposes the view on both the success path
            ' and the error path.
            Con.Remove_DataTable("Tender_coupon_Mast", False)
            DV.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Loads the selected coupon's service-charge percentage, recomputes the coupon amounts and
    ''' refreshes the totals.
    ''' </summary>
    Private Sub Get_Coupon_Mast()
        Dim DV As New DataView
        Try
            ' Val turns the stored code text into a number. Val("12abc") gives 12, and a
            ' non-numeric code gives 0, which matches no row. A SelectedIndex of -1 throws here,
            ' and the Catch reports it.
            Sql = "Select Coupon_Name, Coupon_Code, Coupon_Srv_Chrg, Coupon_Seq_No_Reg from Mast_Coupon" & _
                  " where Coupon_Code = " & Val(TxtCouponAc.Items(TxtCouponAc.SelectedIndex).itemdata_id)
            Con.Remove_DataTable("Tender_coupon_Mast", False)
            Con.Fill_DataSet(Sql, "Tender_coupon_Mast", False)
            ' In offline mode the view also filters on the same code; otherwise it takes every row
            ' the query returned.
            If ChkOffline() Then
                DV = New DataView(Con_DataSet.Tables("Tender_coupon_Mast"), _
                                   RowFilter:="Coupon_Code = " & Val(TxtCouponAc.Items(TxtCouponAc.SelectedIndex).itemdata_id), _
                                   sort:="", rowState:=DataViewRowState.CurrentRows)
            Else
                DV = New DataView(Con_DataSet.Tables("Tender_coupon_Mast"), _
                                   RowFilter:="", sort:="", rowState:=DataViewRowState.CurrentRows)
            End If
            With TxtCouponAc
                ' DV.Item(0) needs at least one matching row. With none, an exception is raised
                ' and reported, and the fields below are left unchanged.
                .Text = DV.Item(0)("Coupon_Name")
                .Tag = DV.Item(0)("Coupon_Code")
            End With

            ' The percentage is written with Format_AmtWithPaise so the service-charge box has the
            ' same number layout as the amount boxes.
            TxtCouponSrChrgPerc.Text = Format(Val(DV.Item(0)("Coupon_Srv_Chrg")), Format_AmtWithPaise)
            Set_SelectText(TxtCouponSrChrgPerc)
            ' Receives the percentage, service-charge amount, base amount and total boxes of the
            ' coupon tender, in that order.
            Get_ServiceCharge(TxtCouponSrChrgPerc, TxtCouponSrChrgAmt, TxtCouponAmount, TxtCouponTotal)
            ' The form totals and the coupon-to-receive display are refreshed only after the
            ' service charge is set, so they use the new total.
            CalcTotal(0)
            Show_coupon_tobe_recd()
            Con.Remove_DataTable("Tender_coupon_Mast", False)
            DV.Dispose()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Get_Coupon_Mast", ex, "", MsgBoxStyle.Critical)
        Finally
            Con.Remove_DataTable("Tender_coupon_Mast", False)
            DV.Dispose()
        End Try
    End Sub
#End Region

#Region "CreditCard Subroutine -----------------------------------------------"
    ''' <summary>
    ''' Lists only banks that are both active and marked as card terminals in TxtCardAc, as
    ''' name/code pairs.
    ''' </summary>
    Private Sub Fill_CreditCard_Mast()
        Dim DV As New DataView()
        Try
            Sql = "Select Bank_Name, Bank_Code from Mast_Bank where Bank_Is_CardTerminal = 1 and Bank_Status = 1"
            Con.Remove_DataTable("Tender_CreditCard_Mast", False)
            Con.Fill_DataSet(Sql, "Tender_CreditCard_Mast", False)
            DV = New DataView(Con_DataSet.Tables("Tender_CreditCard_Mast"), _
                              RowFilter:="", sort:="", rowState:=DataViewRowState.CurrentRows)
            With TxtCardAc
                Dim I As Integer : .Items.Clear()
                For I = 0 To DV.Count - 1
                    .Items.Add(New ItemData(DV.Item(I)("Bank_Name").ToString, DV.Item(I)("Bank_Code").ToString))
                Next
                If DV.Count > 0 Then
                    .Text = DV.Item(0)("Bank_Name").ToString
                End If
            End With
            ' Removed here and again in Finally, so the table is gone whether or not filling the
            ' list fails.
            Con.Remove_DataTable("Tender_CreditCard_Mast", False)
            DV.Dispose()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_CreditCard_Mast", ex, "", MsgBoxStyle.Critical)
        Finally
            Con.Remove_DataTable("Tender_CreditCard_Mast", False)
            DV.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Loads the selected bank's card service-charge percentage and then pushes the resulting card
    ''' total into the tender amounts.
    ''' </summary>
    Private Sub Get_CreditCard_Mast()
        Dim DV As New DataView()
        Try
            Sql = "Select Bank_Name, Bank_Code, Bank_Card_Srv_Chrg from Mast_Bank" & _
                  " where Bank_Code = " & Val(TxtCardAc.Items(TxtCardAc.SelectedIndex).itemdata_id)
            Con.Remove_DataTable("Tender_CreditCard_Mast", False)
            Con.Fill_DataSet(Sql, "Tender_CreditCard_Mast", False)
            If ChkOffline() Then
                DV = New DataView(Con_DataSet.Tables("Tender_CreditCard_Mast"), _
                                    RowFilter:="Bank_Code = " & Val(TxtCardAc.Items(TxtCardAc.SelectedIndex).itemdata_id), _
                                    sort:="", rowState:=DataViewRowState.CurrentRows)
            Else
                DV = New DataView(Con_DataSet.Tables("Tender_CreditCard_Mast"), _
                                    RowFilter:="", sort:="", rowState:=DataViewRowState.CurrentRows)
            End If
            With TxtCardAc
                .Text = DV.Item(0)("Bank_Name")
                .Tag = DV.Item(0)("Bank_Code")
            End With
            ' Bank_Card_Srv_Chrg feeds the percentage box, which Get_ServiceCharge uses next.
            TxtCardSrChrgPerc.Text = Format(Val(DV.Item(0)("Bank_Card_Srv_Chrg")), Format_AmtWithPaise)
            Set_SelectText(TxtCardSrChrgPerc)
            Get_ServiceCharge(TxtCardSrChrgPerc, TxtCardSrChrgAmt, TxtCardAmount, TxtCardTotal)
            ' TxtCardTotal is read only after Get_ServiceCharge has been given it, so the amount
            ' passed to Set_Tender_Amount reflects the new service charge.
            Set_Tender_Amount(1, Val(TxtCardTotal.Text))
            CalcTotal(0)
            Con.Remove_DataTable("Tender_CreditCard_Mast", False)
            DV.Dispose()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Get_CreditCard_Mast", ex, "", MsgBoxStyle.Critical)
        Finally
            Con.Remove_DataTable("Tender_CreditCard_Mast", False)
            DV.Dispose()
        End Try
    End Sub
#End Region

#Region "Wallet Subroutine -----------------------------------------------"
    ''' <summary>
    ''' Lists active wallets (Wallet_Status = 1) in TxtWalletAc.
    ''' </summary>
    Private Sub Fill_Wallet_Mast()
        Dim DV As New DataView()
        Try
            Sql = "Select Wallet_Name, Wallet_Code from Mast_Wallet where Wallet_Status = 1"
            Con.Remove_DataTable("Tender_Wallet_Mast", False)
            Con.Fill_DataSet(Sql, "Tender_Wallet_Mast", False)
            DV = New DataView(Con_DataSet.Tables("Tender_Wallet_Mast"), _
                              RowFilter:="", sort:="", rowState:=DataViewRowState.CurrentRows)
            With TxtWalletAc
                Dim I As Integer : .Items.Clear()
                For I = 0 To DV.Count - 1
                    .Items.Add(New ItemData(DV.Item(I)("Wallet_Name").ToString, DV.Item(I)("Wallet_Code").ToString))
                Next
                If DV.Count > 0 Then
                    .Text = DV.Item(0)("Wallet_Name").ToString
                End If
            End With
            Con.Remove_DataTable("Tender_Wallet_Mast", False)
            DV.Dispose()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Wallet_Mast", ex, "", MsgBoxStyle.Critical)
        Finally
            Con.Remove_DataTable("Tender_Wallet_Mast", False)
            DV.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Sets the wallet box text and Tag from the selected wallet's row. Unlike coupon and card, no
    ''' service charge or total is recalculated.
    ''' </summary>
    Private Sub Get_Wallet_Mast()
        Dim DV As New DataView
        Try
            Sql = "Select Wallet_Name, Wallet_Code from Mast_Wallet" & _
                  " where Wallet_Code = " & Val(TxtWalletAc.Items(TxtWalletAc.SelectedIndex).itemdata_id)
            Con.Remove_DataTable("Tender_Wallet_Mast", False)
            Con.Fill_DataSet(Sql, "Tender_Wallet_Mast", False)
            If ChkOffline() Then
                DV = New DataView(Con_DataSet.Tables("Tender_Wallet_Mast"), _
                                  RowFilter:="Wallet_Code = " & Val(TxtWalletAc.Items(TxtWalletAc.SelectedIndex).itemdata_id), _
                                  sort:="", rowState:=DataViewRowState.CurrentRows)
            Else
                DV = New DataView(Con_DataSet.Tables("Tender_Wallet_Mast"), _
                                    RowFilter:="", sort:="", rowState:=DataViewRowState.CurrentRows)
            End If
            ' An empty view makes DV.Item(0) throw, so Text and Tag keep their previous values and
            ' the error is reported.
            With TxtWalletAc
                .Text = DV.Item(0)("Wallet_Name")
                .Tag = DV.Item(0)("Wallet_Code")
            End With
            Con.Remove_DataTable("Tender_Wallet_Mast", False)
            DV.Dispose()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Get_Wallet_Mast", ex, "", MsgBoxStyle.Critical)
        Finally
            Con.Remove_DataTable("Tender_Wallet_Mast", False)
            DV.Dispose()
        End Try
    End Sub
#End Region

#Region "Neft Subroutine -----------------------------------------------"
    ''' <summary>
    ''' Lists active type-1 ledgers whose Ledger_Parent path contains either of two fixed segments
    ''' in TxtNeftAc.
    ''' </summary>
    Private Sub Fill_Neft_Mast()
        Dim DV As New DataView
        Try
            Sql = "select Ledger_Code, Ledger_Name"
            Sql += " from Mast_Acc_Ledger"
            Sql += " where Ledger_Status = 1 and Ledger_Type = 1"
            Sql += " and (Ledger_Parent like '%.-17.%' or Ledger_Parent like '%.-18.%')"
            ' Ordering by name makes the first entry, which is also the default text, the
            ' alphabetically first ledger.
            Sql += " Order by Ledger_Name"
            Con.Remove_DataTable("Tender_Neft_Mast", False)
            Con.Fill_DataSet(Sql, "Tender_Neft_Mast", False)
            DV = New DataView(Con_DataSet.Tables("Tender_Neft_Mast"), _
                              RowFilter:="", sort:="", rowState:=DataViewRowState.CurrentRows)
            With TxtNeftAc
                Dim I As Integer : .Items.Clear()
                For I = 0 To DV.Count - 1
                    .Items.Add(New ItemData(DV.Item(I)("Ledger_Name").ToString, DV.Item(I)("Ledger_Code").ToString))
                Next
                If DV.Count > 0 Then
                    .Text = DV.Item(0)("Ledger_Name").ToString
                End If
            End With
            Con.Remove_DataTable("Tender_Neft_Mast", False)
            DV.Dispose()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Neft_Mast", ex, "", MsgBoxStyle.Critical)
        Finally
            Con.Remove_DataTable("Tender_Neft_Mast", False)
            DV.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Re-reads the selected ledger by Ledger_Code and copies its name and code into the NEFT box's
    ''' Text and Tag.
    ''' </summary>
    Private Sub Get_Neft_Mast()
        Dim DV As New DataView
        Try
            Sql = "select Ledger_Code, Ledger_Name"
            Sql += " from Mast_Acc_Ledger"
            Sql += " where Ledger_Code = " & Val(TxtNeftAc.Items(TxtNeftAc.SelectedIndex).itemdata_id)
            Con.Remove_DataTable("Tender_Neft_Mast", False)
            Con.Fill_DataSet(Sql, "Tender_Neft_Mast", False)
            ' In offline mode the same code is also applied as a view filter; online, every
            ' returned row is used.
            If ChkOffline() Then
                DV = New DataView(Con_DataSet.Tables("Tender_Neft_Mast"), _
                                  RowFilter:="Ledger_Code = " & Val(TxtNeftAc.Items(TxtNeftAc.SelectedIndex).itemdata_id), _
                                  sort:="", rowState:=DataViewRowState.CurrentRows)
            Else
                DV = New DataView(Con_DataSet.Tables("Tender_Neft_Mast"), _
                                    RowFilter:="", sort:="", rowState:=DataViewRowState.CurrentRows)
            End If
            With TxtNeftAc
                .Text = DV.Item(0)("Ledger_Name")
                .Tag = DV.Item(0)("Ledger_Code")
            End With
            Con.Remove_DataTable("Tender_Neft_Mast", False)
            DV.Dispose()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Get_Neft_Mast", ex, "", MsgBoxStyle.Critical)
        Finally
            Con.Remove_DataTable("Tender_Neft_Mast", False)
            DV.Dispose()
        End Try
    End Sub
#End Region

#Region "GiftVoucher Subroutine -----------------------------------------------"
    ''' <summary>
    ''' Fills TxtGiftVoucherAc with active type-1 ledgers whose Ledger_Parent path contains one
    ''' fixed segment, sorted by name.
    ''' </summary>
    Private Sub Fill_GiftVoucher_Mast()
        Dim DV As New DataView
        Try
            Sql = "select Ledger_Code, Ledger_Name"
            Sql += " from Mast_Acc_Ledger"
            Sql += " where Ledger_Status = 1 and Ledger_Type = 1"
            Sql += " and (Ledger_Parent like '%.-36.%')"
            Sql += " Order by Ledger_Name"
            Con.Remove_DataTable("Tender_Gv_Mast", False)
            Con.Fill_DataSet(Sql, "Tender_Gv_Mast", False)
            DV = New DataView(Con_DataSet.Tables("Tender_Gv_Mast"), _
                              RowFilter:="", sort:="", rowState:=DataViewRowState.CurrentRows)
            With TxtGiftVoucherAc
                Dim I As Integer : .Items.Clear()
                For I = 0 To DV.Count - 1
                    .Items.Add(New ItemData(DV.Item(I)("Ledger_Name").ToString, DV.Item(I)("Ledger_Code").ToString))
                Next
                ' When no ledger matches, the combo is left empty, and a later
                ' Get_GiftVoucher_Mast call will fail at the Items lookup.
                If DV.Count > 0 Then
                    .Text = DV.Item(0)("Ledger_Name").ToString
                End If
            End With
            Con.Remove_DataTable("Tender_Gv_Mast", False)
            DV.Dispose()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_GiftVoucher_Mast", ex, "", MsgBoxStyle.Critical)
        Finally
            Con.Remove_DataTable("Tender_Gv_Mast", False)
            DV.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Copies the selected gift-voucher ledger's name and code into TxtGiftVoucherAc's Text and
    ''' Tag.
    ''' </summary>
    Private Sub Get_GiftVoucher_Mast()
        Dim DV As New DataView
        Try
            Sql = "select Ledger_Code, Ledger_Name"
            Sql += " from Mast_Acc_Ledger"
            ' As in the other Get_* methods, Val gives 0 for a non-numeric code, and a missing
            ' selection throws and is reported.
            Sql += " where Ledger_Code = " & Val(TxtGiftVoucherAc.Items(TxtGiftVoucherAc.SelectedIndex).itemdata_id)
            Con.Remove_DataTable("Tender_Gv_Mast", False)
            Con.Fill_DataSet(Sql, "Tender_Gv_Mast", False)
            If ChkOffline() Then
                DV = New DataView(Con_DataSet.Tables("Tender_Gv_Mast"), _
                                  RowFilter:="Ledger_Code = " & Val(TxtGiftVoucherAc.Items(TxtGiftVoucherAc.SelectedIndex).itemdata_id), _
                                  sort:="", rowState:=DataViewRowState.CurrentRows)
            Else
                DV = New DataView(Con_DataSet.Tables("Tender_Gv_Mast"), _
                                    RowFilter:="", sort:="", rowState:=DataViewRowState.CurrentRows)
            End If
            With TxtGiftVoucherAc
                .Text = DV.Item(0)("Ledger_Name")
                .Tag = DV.Item(0)("Ledger_Code")
            End With
            Con.Remove_DataTable("Tender_Neft_Mast", False)
            DV.Dispose()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Get_GiftVoucher_Mast", ex, "", MsgBoxStyle.Critical)
        Finally
            ' Tender_Gv_Mast is removed here on every exit path, including when an earlier step
            ' throws.
            Con.Remove_DataTable("Tender_Gv_Mast", False)
            DV.Dispose()
        End Try
    End Sub
#End Region
End Class
