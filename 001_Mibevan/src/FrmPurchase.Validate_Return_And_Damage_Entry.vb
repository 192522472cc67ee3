' Validates purchase return and damage entry documents on this form before they are saved,
' cancelled or edited. For cancel and edit, the shared connection helper Con runs count queries
' built in the shared Sql string, and the results decide whether the document has already been
' uploaded or adjusted against payments. Both entry validators branch on ActionType: "Cancel"
' returns that database check alone, "Edit" runs it and then the form checks, and an empty
' ActionType runs a last-date check and then the form checks. The form checks look at the
' distributor code and walk the Bp_Item grid. Each failure shows a message, moves focus where it
' can and returns False.
Option Strict Off
Option Explicit On

Imports Bpartner.ModCommon_Variables
Imports Bpartner.Mod_Message

Partial Public Class FrmPurchase
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Voucher code of the transaction type. It is used as Tran_Ref_Id in the last-date lookup and
    ''' as Out_Ref_Type in the payment detail count.
    ''' </summary>
    Private Prop_Voucher_Code As Integer
    ''' <summary>
    ''' Holds "Cancel", "Edit" or an empty string for a new entry. Both sides are upper-cased before
    ''' comparing, so case does not matter, but it must be set before any validator runs.
    ''' </summary>
    Private ActionType As String

    Friend WithEvents TxtDistName As ZendeNo.Bp_TextBox
    Friend WithEvents DtpGrnDt As DateTimePicker
    Friend WithEvents TxtDistCode As ZendeNo.Bp_TextBox
    Friend WithEvents TxtGrnNo As ZendeNo.Bp_TextBox

    ' Segment: Purchase Return Cancel validation: to check the purchase return have been movied to payment tables
    Private Function Validate_PurchaseRetCancel(ByVal GrnNo As Long, ByVal Voucher_Code As Int32) As Boolean
        Dim Count As Int32
        Dim Tax_Amt, Item_Tot_Amt As Double
        Dim Tmp_DataView As New DataView
        Try
            ' Any PURRET notification row for this return whose action is not 99 counts as an
            ' upload, so a count above zero blocks the change.
            Sql = "select count(*) Count from Notify_Transaction where Notify_Tran_No = " & Val(GrnNo) & " and Notify_Tran_Type = 'PURRET' and Notify_Action_Taken <> 99"
            ' Drops any earlier table under this name before filling it again, because the same
            ' table name is reused for both count queries.
            Con.Remove_DataTable("Check_PurcRetCan_Outstnading", False)
            Con.Fill_DataSet(Sql, "Check_PurcRetCan_Outstnading", False)
            Tmp_DataView = New DataView(Con_DataSet.Tables("Check_PurcRetCan_Outstnading"), "", "", DataViewRowState.CurrentRows)
            ' Appending "" before Val turns a DBNull count into 0 instead of raising an error.
            If Val(Tmp_DataView(0).Item("Count") & "") > 0 Then
                If ActionType.ToUpper = "Cancel".ToUpper Then
                    ShowMsg(Me.Name, "Purchase Return Cancel", "Uploaded purchase return cannot be cancelled", MsgBoxStyle.Critical)
                Else
                    ShowMsg(Me.Name, "Purchase Return Edit", "Uploaded purchase return cannot be Edited", MsgBoxStyle.Critical)
                End If
                Return False
            End If
            ' Counts payment detail rows that reference this return under the given voucher code.
            ' The threshold is above one, so a count of 1 passes and a count of 2 blocks.
            Sql = "select count(*) Count from out_distributor_dtl where out_ref_no = " & Val(GrnNo) & " and Out_Ref_Type = " & Voucher_Code
            Con.Remove_DataTable("Check_PurcRetCan_Outstnading", False)
            Con.Fill_DataSet(Sql, "Check_PurcRetCan_Outstnading", False)
            Tmp_DataView = New DataView(Con_DataSet.Tables("Check_PurcRetCan_Outstnading"), "", "", DataViewRowState.CurrentRows)
            If Val(Tmp_DataView(0).Item("Count") & "") > 1 Then
                If ActionType.ToUpper = "Cancel".ToUpper Then
                    ShowMsg(Me.Name, "Purchase Return Cancel", "Payment adjusted purchase return cannot be cancelled", MsgBoxStyle.Critical)
                Else
                    ShowMsg(Me.Name, "Purchase Return Edit", "Payment adjusted purchase return cannot be Edited", MsgBoxStyle.Critical)
                End If
                Return False
            End If
        Catch ex As Exception
            ' The Exit Function below returns the default value False, so a query error also
            ' refuses the cancel or edit.
            ShowErrorMsg(Me.Name, "Validate_PurchaseRetCancel", ex, "", MsgBoxStyle.Critical)
            Exit Function
        Finally
            ' Finally runs on every path, including the early Return False branches, so the
            ' temporary table is always dropped and the view disposed.
            Con.Remove_DataTable("Check_PurcRetCan_Outstnading", False)
            Tmp_DataView.Dispose()
        End Try
        Return True
    End Function

    ' Segment: Purchase Return validation
    Private Function Validate_Purchase_Return() As Boolean
        Try
            Dim Last_Tran_Date As Date
            Dim Lst_Val As Long
            Dim SQL_CMD As String

            If ActionType.ToUpper = "Cancel".ToUpper Then
                ' A cancel needs only the database check; the distributor, date and grid checks
                ' are skipped.
                Return Validate_PurchaseRetCancel(Val(TxtGrnNo.Text), Prop_Voucher_Code)
            ElseIf ActionType.ToUpper = "Edit".ToUpper Then
                ' When the edit check fails, Exit Function returns False without showing another
                ' message.
                If Not Validate_PurchaseRetCancel(Val(TxtGrnNo.Text), Prop_Voucher_Code) Then
                    Exit Function
                End If
            End If

            ' Only new entries are checked against the last transaction date; edits and cancels
            ' keep their recorded date.
            If ActionType.ToUpper = String.Empty Then
                Last_Tran_Date = Con.GetValue("Select Tran_Ref_Date from tran_ref_number where Tran_Ref_Id = " & Val(Prop_Voucher_Code))
                ' The return is refused when the stored date is later than the picked date. For
                ' example, a stored date one day after the picker's date fails, while a stored
                ' date one day before it passes.
                If Last_Tran_Date > DtpGrnDt.Value Then
                    ShowMsg(Me.Name, "Date Mismatch", "Please check your Purchase Return Date" & vbCrLf & "Your last Purchase return date is " & Format(Last_Tran_Date, "dd/MM/yyyy") & "Purchase return date cannot be less than last transaction date", MsgBoxStyle.Critical)
                    Exit Function
                End If
            End If

            ' The test is on the code box, but focus goes to the name box, and only when that box
            ' is enabled and visible.
            If TxtDistCode.Text = String.Empty Then
                ShowMsg(Me.Name, "Empty Distributor", "Distributor Name cannot be empty", MsgBoxStyle.Critical)
                If TxtDistName.Enabled And TxtDistName.Visible Then TxtDistName.Focus()
                Return False
            End If
            With Bp_Item
                ' A first row with no code, quantity or free quantity fails silently, with no
                ' message.
                If Val(.Item("Code", 0).Value) = 0 And Val(.Item("Qty", 0).Value) = 0 And Val(.Item("FreeQty", 0).Value) = 0 Then Return False
                For RowCnt As Integer = 0 To .RowCount - 1
                    ' Scanning stops at the first row with a zero serial number or zero code, unless
                    ' that row has no code but a quantity or name, which is refused. Rows below it are
                    ' never checked.
                    If (Val(.Item("Sno", RowCnt).Value) <> 0 And Val(.Item("Code", RowCnt).Value) <> 0) Or _
                       (Val(.Item("Code", RowCnt).Value) = 0 And (Val(.Item("Qty", RowCnt).Value) <> 0 Or Trim(.Item("Name", RowCnt).Value & "") <> String.Empty)) Then
                        ' One nonzero value among Qty, FreeQty or Billed_Qty is enough. For
                        ' example, a row with only Billed_Qty set passes this test.
                        If Val(.Item("Code", RowCnt).Value) <> 0 And Val(.Item("Qty", RowCnt).Value) = 0 And Val(.Item("FreeQty", RowCnt).Value) = 0 And Val(.Item("Billed_Qty", RowCnt).Value) = 0 Then
                            ShowMsg(Me.Name, "Empty Quantity", "Item quantity cannot be empty", MsgBoxStyle.Critical)
                            .CurrentCell = .Item("Qty", RowCnt)
                            Return False
                        End If
                        ' Rows without a code fail if they carry a quantity or a name. Rows with a
                        ' code fail if their name is blank. The cursor is moved to the Code cell
                        ' in each case.
                        If Val(.Item("Code", RowCnt).Value) = 0 And Val(.Item("Qty", RowCnt).Value) <> 0 Then
                            ShowMsg(Me.Name, "Empty Item", "Item Code cannot be empty", MsgBoxStyle.Critical)
                            .CurrentCell = .Item("Code", RowCnt)
                            Return False
                        End If
                        If Val(.Item("Code", RowCnt).Value) = 0 And Trim(.Item("Name", RowCnt).Value) <> String.Empty Then
                            ShowMsg(Me.Name, "Empty Item", "Item Code cannot be empty", MsgBoxStyle.Critical)
                            .CurrentCell = .Item("Code", RowCnt)
                            Return False
                        End If
                        If Val(.Item("Code", RowCnt).Value) > 0 And Trim(.Item("Name", RowCnt).Value) = String.Empty Then
                            ShowMsg(Me.Name, "Empty Item", "Item cannot be empty", MsgBoxStyle.Critical)
                            .CurrentCell = .Item("Code", RowCnt)
                            Return False
                        End If
                        ' Rows made up only of free goods may have no rate. Rate 0 with FreeQty 5
                        ' passes, while Rate 0 with FreeQty 0 is refused.
                        If Val(.Item("Rate", RowCnt).Value) = 0 And Val(.Item("FreeQty", RowCnt).Value) = 0 Then
                            ShowMsg(Me.Name, "Empty Rate", "Rate cannot be empty", MsgBoxStyle.Critical)
                            .CurrentCell = .Item("Rate", RowCnt)
                            Return False
                        End If
                    Else
                        Exit For
                    End If
                Next
            End With
        Catch ex As Exception
            ' After an unexpected error the document is treated as invalid.
            ShowErrorMsg(Me.Name, "Validate_Purchase_Return", ex, "", MsgBoxStyle.Critical)
            Return False
        Finally
        End Try
        Return True
    End Function

    ' Segment: Damage Entry Cancel validation
    Private Function Validate_DamageEntryCancel(ByVal GrnNo As Long, ByVal Voucher_Code As Int32) As Boolean
        Try
            ' Reads the status of this damage entry. A status of 0 or 1 lets the change go ahead,
            ' and anything above 1 is treated as adjusted and blocks it.
            SQL = "select DmgEnt_Status from tran_damage_Head where DmgEnt_no = " & Val(GrnNo) & " "
            Dim DmgEnt_Status As Integer = Con.GetValue(SQL)
            If DmgEnt_Status > 1 Then
                If ActionType.ToUpper = "Cancel".ToUpper Then
                    ShowMsg(Me.Name, "Damage Entry Cancel", "Adjusted Damage Entry cannot be cancelled", MsgBoxStyle.Critical)
                Else
                    ShowMsg(Me.Name, "Damage Entry Cancel", "Adjusted Damage Entry cannot be Edited", MsgBoxStyle.Critical)
                End If
                Return False
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Validate_DamageEntryCancel", ex, "", MsgBoxStyle.Critical)
            ' Exit Function returns False after the error message.
            Exit Function
        End Try
        Return True
    End Function

    ' Segment: Damage Entry validation
    Private Function Validate_Damage_Entry() As Boolean
        Try
            Dim Last_Tran_Date As Date
            Dim Lst_Val As Long
            Dim SQL_CMD As String

            ' Cancel and edit of a damage entry are checked by Validate_PurchaseRetCancel, using
            ' the same GRN number and Prop_Voucher_Code. Cancel returns that result alone.
            If ActionType.ToUpper = "Cancel".ToUpper Then
                Return Validate_PurchaseRetCancel(Val(TxtGrnNo.Text), Prop_Voucher_Code)
            ElseIf ActionType.ToUpper = "Edit".ToUpper Then
                If Not Validate_PurchaseRetCancel(Val(TxtGrnNo.Text), Prop_Voucher_Code) Then
                    Exit Function
                End If
            End If

            ' As for purchase returns, only a new entry is compared with the last date stored for
            ' the voucher code.
            If ActionType.ToUpper = String.Empty Then
                Last_Tran_Date = Con.GetValue("Select Tran_Ref_Date from tran_ref_number where Tran_Ref_Id = " & Val(Prop_Voucher_Code))
                If Last_Tran_Date > DtpGrnDt.Value Then
                    ShowMsg(Me.Name, "Date Mismatch", "Please check your Damage Entry Date" & vbCrLf & "Your last Damage Entry date is " & Format(Last_Tran_Date, "dd/MM/yyyy") & "Purchase return date cannot be less than last transaction date", MsgBoxStyle.Critical)
                    Exit Function
                End If
            End If

            ' The distributor is required here too. Focus moves to the name box when it can take
            ' it.
            If TxtDistCode.Text = String.Empty Then
                ShowMsg(Me.Name, "Empty Distributor", "Distributor Name cannot be empty", MsgBoxStyle.Critical)
                If TxtDistName.Enabled And TxtDistName.Visible Then TxtDistName.Focus()
                Return False
            End If
            With Bp_Item
                ' An empty first row rejects the entry without a message.
                If Val(.Item("Code", 0).Value) = 0 And Val(.Item("Qty", 0).Value) = 0 And Val(.Item("FreeQty", 0).Value) = 0 Then Return False
                For RowCnt As Integer = 0 To .RowCount - 1
                    ' Uses the same stopping rule as the purchase return scan: the loop ends at
                    ' the first row with a zero Sno or Code, unless that row has no code but holds
                    ' a quantity or a name.
                    If (Val(.Item("Sno", RowCnt).Value) <> 0 And Val(.Item("Code", RowCnt).Value) <> 0) Or _
                       (Val(.Item("Code", RowCnt).Value) = 0 And (Val(.Item("Qty", RowCnt).Value) <> 0 Or Trim(.Item("Name", RowCnt).Value & "") <> String.Empty)) Then
                        ' A coded row needs at least one of Qty, FreeQty or Billed_Qty to be
                        ' nonzero.
                        If Val(.Item("Code", RowCnt).Value) <> 0 And Val(.Item("Qty", RowCnt).Value) = 0 And Val(.Item("FreeQty", RowCnt).Value) = 0 And Val(.Item("Billed_Qty", RowCnt).Value) = 0 Then
                            ShowMsg(Me.Name, "Empty Quantity", "Item quantity cannot be empty", MsgBoxStyle.Critical)
                            .CurrentCell = .Item("Qty", RowCnt)
                            Return False
                        End If
                        ' These three checks match the purchase return rules. A code of zero with
                        ' a quantity or a name is refused, and so is a code above zero with a
                        ' blank name.
                        If Val(.Item("Code", RowCnt).Value) = 0 And Val(.Item("Qty", RowCnt).Value) <> 0 Then
                            ShowMsg(Me.Name, "Empty Item", "Item Code cannot be empty", MsgBoxStyle.Critical)
                            .CurrentCell = .Item("Code", RowCnt)
                            Return False
                        End If
                        If Val(.Item("Code", RowCnt).Value) = 0 And Trim(.Item("Name", RowCnt).Value) <> String.Empty Then
                            ShowMsg(Me.Name, "Empty Item", "Item Code cannot be empty", MsgBoxStyle.Critical)
                            .CurrentCell = .Item("Code", RowCnt)
                            Return False
                        End If
                        If Val(.Item("Code", RowCnt).Value) > 0 And Trim(.Item("Name", RowCnt).Value) = String.Empty Then
                            ShowMsg(Me.Name, "Empty Item", "Item cannot be empty", MsgBoxStyle.Critical)
                            .CurrentCell = .Item("Code", RowCnt)
                            Return False
                        End If
                        ' Rate may be zero only when free quantity is nonzero.
                        If Val(.Item("Rate", RowCnt).Value) = 0 And Val(.Item("FreeQty", RowCnt).Value) = 0 Then
                            ShowMsg(Me.Name, "Empty Rate", "Rate cannot be empty", MsgBoxStyle.Critical)
                            .CurrentCell = .Item("Rate", RowCnt)
                            Return False
                        End If
                    Else
                        Exit For
                    End If
                Next
            End With
        Catch ex As Exception
            ' A runtime error while checking the damage entry also yields False.
            ShowErrorMsg(Me.Name, "Validate_Damage_Entry", ex, "", MsgBoxStyle.Critical)
            Return False
        Finally
        End Try
        Return True
    End Function

End Class
