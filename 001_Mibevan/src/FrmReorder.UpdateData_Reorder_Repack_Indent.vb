' Saves the reorder screen as one of three documents, chosen by the form's transaction type: a
' purchase order, a repack schedule or an indent request. UpdateData hands off to one save routine
' per type. Each routine ends grid editing and runs Validate_Data, then writes head and detail
' rows inside one database transaction, storing the advanced reference number and voucher sequence
' only after the rows are in. A new purchase order saved in an auto-indent suggestion mode also
' creates one indent request per outlet, with tracking rows that tie each indent line to its
' purchase-order line. Messages and printing run only after commit.
Imports Bpartner.Cls_Tran_IndentRequest
Imports Bpartner.Cls_Tran_PurchaseOrder
Imports Bpartner.Cls_Tran_RepackScheduler
Imports Bpartner.Cls_Tran_Tracking
Imports Bpartner.ClsTransaction
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports ZendeNo
Imports System.Data.SqlClient

Partial Public Class FrmReorder
    Inherits Form

    ''' <summary>
    ''' Empty string means a new document and "Edit" means an existing purchase order is being
    ''' rewritten; the save routines branch only on these two values.
    ''' </summary>
    Dim ActionType As String
    Dim Prop_Voucher_Code As Integer
    Dim Prop_BookTypeCode As Integer
    Dim Prop_SystemDate As Date
    Dim Prop_Multiple_Company_Code As Integer
    Dim Prop_Multiple_Location_Code As Integer
    ''' <summary>
    ''' Suggestion rows read by the auto-indent step, which uses their Outlet_Code,
    ''' DistItem_Item_Code and Bill_Qty columns.
    ''' </summary>
    Dim Sug_Dv As DataView

    Dim PurcOrd_Tran As New Cls_Tran_PurchaseOrder
    Dim RepkSch_Tran As New Cls_Tran_RepackScheduler
    Dim IndentReq_Tran As New Cls_Tran_IndentRequest
    Dim Tracking_Tran As New Cls_Tran_Tracking
    ''' <summary>
    ''' Detail lines of the purchase order just written, sorted by item code so DataView.Find can
    ''' match a suggested item to its purchase-order line.
    ''' </summary>
    Dim Tmp_Dv As DataView

    ''' <summary>
    ''' Created in code rather than placed on the form; a non-zero value in its text makes a new
    ''' purchase order raise a POREQ notification for that branch.
    ''' </summary>
    Dim Txt_BranchCode As New Label

    ''' <summary>
    ''' Name of the grid column holding the suggested quantity; Validate_Data compares it with the
    ''' ordered-quantity column.
    ''' </summary>
    Dim FlexRord_Sug_Qty As String

    ''' <summary>
    ''' Returns False at the first blocking problem, after telling the user; any exception is
    ''' reported and also counts as invalid.
    ''' </summary>
    Private Function Validate_Data() As Boolean
        Dim _Err As Boolean
        Dim Msg As String = String.Empty
        Try
            ' The date check runs only for new documents: an edit keeps its original number and
            ' date.
            If ActionType.ToUpper = String.Empty Then
                Dim _LastTranDate As Date = Con.GetValue("Select Tran_Ref_Date from tran_ref_number where Tran_Ref_Id = " & Val(Prop_Voucher_Code))
                ' The latest date recorded for this voucher must not be after the system date. For
                ' example, a last date of 10/05 with a system date of 09/05 blocks the save; equal
                ' dates pass.
                If _LastTranDate > Prop_SystemDate Then
                    If Prop_Tran_Type = Transaction.Nt_Reorder Then
                        ShowMsg(Me.Name, "Date Mismatch", "Please check your Purchase Order Date" & vbCrLf & "Your last PO date is " & Format(_LastTranDate, "dd/MM/yyyy") & "PO date cannot be less than last transaction date", MsgBoxStyle.Critical)
                        Return False
                    ElseIf Prop_Tran_Type = Transaction.Nt_Repack_scheduler Then
                        ShowMsg(Me.Name, "Date Mismatch", "Please check your Repack Scheduler Date" & vbCrLf & "Your last Repack Scheduler date is " & Format(_LastTranDate, "dd/MM/yyyy") & "Repack Scheduler date cannot be less than last transaction date", MsgBoxStyle.Critical)
                        Return False
                    ElseIf Prop_Tran_Type = Transaction.Nt_IndentRequest Then
                        ShowMsg(Me.Name, "Date Mismatch", "Please check your Indent Request Date" & vbCrLf & "Your last Indent Request date is " & Format(_LastTranDate, "dd/MM/yyyy") & "Indent Request date cannot be less than last transaction date", MsgBoxStyle.Critical)
                        Return False
                    End If
                End If
            End If

            If Val(Txt_DistCode.Text) = 0 Then
                Bp_Confirm("Distributor cannot be empty", "Update", MessageBoxIcon.Hand)
                Txt_DistName.Focus()
                Return False
            End If

            ' For purchase orders, any row whose ordered quantity exceeds its suggestion sets the
            ' flag. For example, suggested 10 and ordered 12 needs approval, while ordered 10 does
            ' not.
            If Prop_Tran_Type = Transaction.Nt_Reorder Then
                For I As Integer = 0 To Dgv_Item.RowCount - 1
                    If Val(Dgv_Item.Item(FlexRord_Sug_Qty, I).Value) < Val(Dgv_Item.Item(FlexRord_Ord_Qty, I).Value) Then
                        _Err = True
                    End If
                Next
            End If

            If _Err = True Then
                Msg = "<SIZE=10><COLOR=Red><B>You do not have rights</B></COLOR> to order more than suggested quantity</SIZE>"
                ' When the flag is set, the save goes on only if Get_Role_Admin_Approval grants
                ' the excess-quantity right.
                If Not Get_Role_Admin_Approval(0, 16, 1000006, Role_Rights_Dv, True, Msg, "Excess Qty", MessageBoxIcon.Exclamation) Then
                    Return False
                End If
            End If

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Validate_Data", ex, "", MsgBoxStyle.Critical)
            Return False
        Finally
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Picks the save routine from Prop_Tran_Type; for any other type no branch runs and the
    ''' function keeps the Boolean default, False.
    ''' </summary>
    Private Function UpdateData() As Boolean
        If Prop_Tran_Type = Transaction.Nt_Repack_scheduler Then
            UpdateData = UpdateData_Repack_Schedule()
        ElseIf Prop_Tran_Type = Transaction.Nt_Reorder Then
            UpdateData = UpdateData_Reorder()
        ElseIf Prop_Tran_Type = Transaction.Nt_IndentRequest Then
            UpdateData = UpdateData_Indent_Request()
        End If
        UpdateData = UpdateData
    End Function

    Private Function UpdateData_Reorder() As Boolean
        Dim _RefNo As Long
        Dim _SeqNo As Long
        Dim S_No As Integer, Ty As Integer
        Dim _Error As String

        Dim _Notify_Tran As New Cls_Notify_Transaction

        GridCheckandEndEdit(Dgv_Item)

        If Not Validate_Data() Then
            Return False
        End If

        If ActionType <> "" Then
            If Not validate_Edit_Reorder() Then Return False
        End If

        Try
            Con.Open()
            Con.BeginTransaction()

            If ActionType = "" Then
                ' This no-op update takes a write lock on the reference-number row, held until
                ' commit or rollback. A concurrent save therefore waits here instead of reading
                ' the same number on the next line.
                Con.Execute("Update Ref_Number set ref_number = ref_number where Ref_Type = 'PurcOrd Transaction'")
                ' The candidate number is the stored value plus one, with a missing value counting
                ' as 0; a stored 41 gives 42. The row keeps 41 until the write further down.
                _RefNo = Con.GetValue("Select isnull(ref_number, 0) + 1 from Ref_Number where Ref_Type = 'PurcOrd Transaction'")
                _SeqNo = GetSeqNo(Con, _
                                   "Tran_PurcOrd_Head", "", "PurOrd_Comp", "", "", "PurOrd_Ref_No", "PurOrd_Date", _
                                   Prop_Voucher_Code, Prop_BookTypeCode, Prop_Multiple_Company_Code, 0, Till_Name, Prop_SystemDate, "", "")
                ' A zero sequence means no numbering settings exist for this voucher and book
                ' type, so the save is aborted and rolled back.
                If _SeqNo = 0 Then
                    Throw New Exception("No Master settings for this Transaction")
                End If
            ElseIf ActionType = "Edit" Then
                ' Edits delete every row of the order, including the note and outlet detail
                ' tables, and then reinsert them under the same order and sequence numbers, so
                ' neither counter advances.
                Con.Execute("Delete From Tran_PurcOrd_Head Where PurOrd_No=" & Order_No & "")
                Con.Execute("Delete From Tran_PurcOrd_Dtl Where PurOrd_No=" & Order_No & "")
                Con.Execute("Delete From Tran_PurcOrd_Dtl_Note Where PurOrd_No=" & Order_No & "")
                If Is_Outlet Then
                    Con.Execute("Delete From Tran_Purc_Ord_Outlet_Dtl Where Purc_Ord_No=" & Order_No & "")
                End If

                ' Only the pending POREQ notification (action code 99) for this order is removed.
                Sql = "Delete from Notify_Transaction where Notify_Tran_No = " & Val(Order_No) & " and Notify_Tran_Type = 'POREQ' and Notify_Action_Taken = 99"
                Con.Execute(Sql)

                _RefNo = Order_No
                _SeqNo = Order_Ref_No
            End If

            _Error = Insert_PurchaseOrd_Head(PurcOrd_Tran, _RefNo, _SeqNo, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code)
            If _Error <> String.Empty Then
                Throw New Exception(_Error)
            End If

            S_No = 0
            ' Detail serial numbers stay contiguous over the rows written: hidden rows and rows
            ' with zero quantity are skipped. For example, visible rows with quantities 5, 0 and 3
            ' become serials 1 and 2.
            For Ty = 0 To Dgv_Item.RowCount - 1
                If Val(Dgv_Item.Item(FlexRord_Ord_Qty, Ty).Value) > 0 And Dgv_Item.Rows(Ty).Visible = True Then
                    S_No = S_No + 1
                    _Error = Insert_PurchaseOrd_Dtl(PurcOrd_Tran, Ty, _RefNo, Prop_Multiple_Company_Code, Prop_Multiple_Location_Code, S_No)
                    If _Error <> String.Empty Then
                        Throw New Exception(_Error)
                    End If
                End If
            Next

            ' Notification, counter updates and auto-indent generation happen only for new orders.
            If ActionType = "" Then

                If Not Val(Txt_BranchCode.Text) = 0 Then
                    _Error = ModTransaction.Insert_Notify_Transaction(_Notify_Tran, Val(Txt_BranchCode.Text), _RefNo, "POREQ", "", 99)
                    If _Error <> String.Empty Then
                        Throw New Exception(_Error)
                    End If
                End If

                ' The stored counter is advanced only after every insert has succeeded, and still
                ' within the locked transaction.
                Con.Execute("Update Ref_Number set ref_number = " & _RefNo & " where Ref_Type = 'PurcOrd Transaction'")
                _SeqNo = SetSeqNo(Con, Prop_Voucher_Code, Prop_BookTypeCode, Prop_Multiple_Company_Code, 0, _SeqNo, Prop_SystemDate, Till_Name, "")
                If _SeqNo = 0 Then
                    Throw New Exception("No Master settings for this Transaction")
                End If

                ' In both auto-indent modes the suggestion rows are turned into indent requests,
                ' limited to items that actually made it onto this purchase order.
                If Cmb_SugQty.SelectedValue = Reorder_Sug_Qty.Auto_Indent_Outlet Or Cmb_SugQty.SelectedValue = Reorder_Sug_Qty.Auto_Indent_All_Outlets Then
                    ' _PurOrd_RefNo keeps the purchase-order number because _RefNo is reused for
                    ' indent numbers below and restored afterwards.
                    Dim _PurOrd_RefNo As Integer = _RefNo, _Outlet_Code As Integer = 0, Sql_DupRow As Integer = 0
                    Sql = "Select PurOrd_No, PurOrd_Sno, PurOrd_Item_Code from Tran_PurcOrd_dtl where PurOrd_No = " & _PurOrd_RefNo & ""
                    Con.Remove_DataTable("Tran_Track_PO", False)
                    Con.Fill_DataSet(Sql, "Tran_Track_PO", False)
                    Tmp_Dv = New DataView(Con_DataSet.Tables("Tran_Track_PO"), "", "PurOrd_Item_Code", DataViewRowState.CurrentRows)

                    ' The indent numbers are taken once for the first outlet; later outlets simply
                    ' add one to both, so the stored counters are written only once, after the
                    ' loop.
                    _RefNo = Get_RefNum("IndentRequest Transaction", True)
                    _SeqNo = GetSeqNo(Con, _
                                      "Tran_IndentReq_Head", "", "", "", "", "IndReq_Ref_No", "IndReq_Date", _
                                      Get_voucher_code(Transaction.Nt_IndentRequest, Prop_BookTypeCode), Prop_BookTypeCode, Prop_Multiple_Company_Code, 0, Till_Name, Prop_SystemDate, "", "")
                    If _SeqNo = 0 Then
                        Throw New Exception("No Master settings for this Transaction")
                    End If

                    ' Sorting by outlet groups each outlet's items together, so a change of
                    ' Outlet_Code marks where a new indent head begins.
                    Sug_Dv.Sort = "Outlet_Code, DistItem_Item_Code"
                    For I As Integer = 0 To Sug_Dv.Count - 1
                        ' For example, outlets 5, 5, 8 give one head for outlet 5 at the first
                        ' reference and sequence, and a head for outlet 8 at reference + 1 and
                        ' sequence + 1. Serials restart at 1 for each outlet.
                        If _Outlet_Code <> Sug_Dv(I)!Outlet_Code Then
                            If Not _Outlet_Code = 0 Then
                                _RefNo = _RefNo + 1
                                _SeqNo = _SeqNo + 1
                            End If
                            _Outlet_Code = Sug_Dv(I)!Outlet_Code
                            S_No = 0
                            Txt_DistCode.Text = _Outlet_Code
                            _Error = Insert_IndentRequest_Head(IndentReq_Tran, _RefNo, _SeqNo)
                            If _Error <> String.Empty Then
                                Throw New Exception(_Error)
                            End If
                        End If
                        ' A line is written only when the suggested bill quantity is positive and
                        ' Find locates the item among the purchase-order lines; Find returns a
                        ' negative index when the item is absent.
                        If Val(Sug_Dv(I)!Bill_Qty) > 0 Then
                            Sql_DupRow = Tmp_Dv.Find(Sug_Dv(I)!DistItem_Item_Code)
                            If Not Sql_DupRow < 0 Then
                                S_No = S_No + 1
                                _Error = Insert_IndentRequest_Dtl(IndentReq_Tran, Ty, _RefNo, S_No, Sug_Dv(I)!DistItem_Item_Code, Sug_Dv(I)!Bill_Qty)
                                If _Error <> String.Empty Then
                                    Throw New Exception(_Error)
                                End If

                                ' Each indent line is tracked against the purchase-order number
                                ' and serial it came from, carrying the same quantity.
                                _Error = Insert_Transaction_Tracking_Dtl(Tracking_Tran, _RefNo, S_No, Tmp_Dv(Sql_DupRow)!PurOrd_No, Tmp_Dv(Sql_DupRow)!PurOrd_SNo, Sug_Dv(I)!Bill_Qty, "AUTOIND", "PO")
                                If _Error <> String.Empty Then
                                    Throw New Exception(_Error)
                                End If
                            End If
                        End If
                    Next

                    ' The last reference and sequence used are stored, so the next indent request
                    ' continues after the final outlet's numbers.
                    Set_RefNum("IndentRequest Transaction", _RefNo)
                    _SeqNo = SetSeqNo(Con, Get_voucher_code(Transaction.Nt_IndentRequest, Prop_BookTypeCode), Prop_BookTypeCode, Prop_Multiple_Company_Code, 0, _SeqNo, Prop_SystemDate, Till_Name, "")
                    If _SeqNo = 0 Then
                        Throw New Exception("No Master settings for this Transaction")
                    End If

                    ' Restores the purchase-order number so printing after commit prints the
                    ' purchase order, not the last indent.
                    _RefNo = _PurOrd_RefNo
                End If


            End If

            Con.CommitTransaction()

        Catch ex As Exception
            ' Rollback undoes every delete and insert above; the method then returns False without
            ' showing a number or printing.
            Con.RollBack()
            Con.Close()
            ShowErrorMsg(Me.Name, "UpdateData_Reorder", ex, "", MsgBoxStyle.Critical)
            Return False
        Finally
            Con.Close()
        End Try

        ' Runs after commit, so failures here are only reported and the method still returns True.
        Try
            If ActionType = "" Then
                Show_RefNo("Please note the Purchase Order no :" & _SeqNo, "")
            ElseIf ActionType = "Edit" Then
                Bp_Confirm("Updated Successfully", "UpdateData_Reorder", MessageBoxIcon.Information, 1, "OK")
            End If
            Check_Email_Settings(Val(Txt_DistCode.Text))

            If Mod_Message.Bp_Confirm("Do you want to print purchase order ?", "Print", MessageBoxIcon.Question, 2, "&Yes", "&No") = MsgBoxResult.Yes Then
                PrintPurchaseOrder(_RefNo, False, False, True)
            Else
                ' When the user declines to print, the order is still printed if Email_Status is
                ' non-zero, as set by Check_Email_Settings for the current distributor code.
                If Val(Email_Status) Then
                    Email_Status = 1
                    PrintPurchaseOrder(_RefNo, False, False, True)
                End If
            End If

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "UpdateData_Reorder", ex, "", MsgBoxStyle.Critical)
        End Try

        Return True

    End Function
    ''' <summary>
    ''' Writes a new repack schedule: head, then one detail per row with a positive ordered
    ''' quantity, then the stored reference number and sequence. Rows are written only when
    ''' ActionType is empty.
    ''' </summary>
    Private Function UpdateData_Repack_Schedule() As Boolean
        Dim _RefNo As Long

        GridCheckandEndEdit(Dgv_Item)

        If Not Validate_Data() Then
            Return False
        End If

        Try
            Con.Open()
            Con.BeginTransaction()

            If ActionType = "" Then
                _RefNo = Get_RefNum("Repack Scheduler Transaction", True)
                Dim _SeqNo As Long = GetSeqNo(Con, _
                                            "Tran_RepackSch_Head", "", "", "", "", "RpkSch_Ref_No", "RpkSch_Date", _
                                                       Prop_Voucher_Code, Prop_BookTypeCode, Prop_Multiple_Company_Code, 0, Till_Name, Prop_SystemDate, "", "")
                If _SeqNo = 0 Then
                    Throw New Exception("No Master settings for this Transaction")
                End If

                Dim Error_Str As String = Insert_RepackScheduler_Head(RepkSch_Tran, _RefNo, _SeqNo)
                If Error_Str <> String.Empty Then
                    Throw New Exception(Error_Str)
                End If

                ' Serials count only the rows written, so they stay contiguous when zero-quantity
                ' rows are skipped.
                Dim S_No = 0
                For I As Integer = 0 To Dgv_Item.RowCount - 1
                    If Val(Dgv_Item.Item(FlexRord_Ord_Qty, I).Value) > 0 Then
                        S_No = S_No + 1
                        Error_Str = Insert_RepackScheduler_Dtl(RepkSch_Tran, I, _RefNo, S_No)
                        If Error_Str <> String.Empty Then
                            Throw New Exception(Error_Str)
                        End If
                    End If
                Next


                ' Counters are stored after the inserts and inside the transaction, so a rollback
                ' leaves them unchanged.
                Set_RefNum("Repack Scheduler Transaction", _RefNo)
                _SeqNo = SetSeqNo(Con, Prop_Voucher_Code, Prop_BookTypeCode, Prop_Multiple_Company_Code, 0, _SeqNo, Prop_SystemDate, Till_Name, "")
                If _SeqNo = 0 Then
                    Throw New Exception("No Master settings for this Transaction")
                End If
            End If

            Con.CommitTransaction()

        Catch ex As Exception
            Con.RollBack()
            Con.Close()
            ShowErrorMsg(Me.Name, "UpdateData_Repack_Schedule", ex, "", MsgBoxStyle.Critical)
            Return False
        Finally
            Con.Close()
        End Try

        ' Errors while showing the number or printing are ignored; the data is already committed.
        Try
            Show_RefNo("Please note the Repack Scheduler no :" & _RefNo, "")
            If Bp_Confirm("Do you want to print Repack Scheduler ?", "Print", MessageBoxIcon.Question, 2, "&Yes", "&No") = MsgBoxResult.Yes Then
                PrintRepackScheduler(_RefNo, False, False, True)
            End If

        Catch ex As Exception

        End Try
        Return True

    End Function
    ''' <summary>
    ''' Writes a new indent request and notifies the distributor code in the text box. It uses the
    ''' same order as the other routines: take numbers, insert head and details, then store the
    ''' counters before commit.
    ''' </summary>
    Private Function UpdateData_Indent_Request() As Boolean
        Dim _RefNo As Long, S_No As Integer
        Dim _Notify_Tran As New Cls_Notify_Transaction

        Dim _RefSeq As Long, Error_Str As String

        GridCheckandEndEdit(Dgv_Item)

        If Not Validate_Data() Then
            Return False
        End If

        Try
            Con.Open()
            Con.BeginTransaction()

            If ActionType = "" Then

                _RefNo = Get_RefNum("IndentRequest Transaction", True)
                ' _RefSeq holds the voucher sequence, while _RefNo is the internal reference used
                ' as the key for details and the notification.
                _RefSeq = GetSeqNo(Con, _
                                   "Tran_IndentReq_Head", "", "", "", "", "IndReq_Ref_No", "IndReq_Date", _
                                   Prop_Voucher_Code, Prop_BookTypeCode, Prop_Multiple_Company_Code, 0, Till_Name, Prop_SystemDate, "", "")
                If _RefSeq = 0 Then
                    Throw New Exception("No Master settings for this Transaction")
                End If

                Error_Str = Insert_IndentRequest_Head(IndentReq_Tran, _RefNo, _RefSeq)
                If Error_Str <> String.Empty Then
                    Throw New Exception(Error_Str)
                End If

                S_No = 0
                For I As Integer = 0 To Dgv_Item.RowCount - 1
                    If Val(Dgv_Item.Item(FlexRord_Ord_Qty, I).Value) > 0 Then
                        S_No = S_No + 1
                        ' The trailing zeros supply no item code or quantity, unlike the
                        ' auto-indent call, which passes the suggested item and bill quantity.
                        Error_Str = Insert_IndentRequest_Dtl(IndentReq_Tran, I, _RefNo, S_No, 0, 0)
                        If Error_Str <> String.Empty Then
                            Throw New Exception(Error_Str)
                        End If
                    End If
                Next

                ' Action code 99 is the same pending code that edits of purchase orders delete for
                ' POREQ notifications.
                Error_Str = ModTransaction.Insert_Notify_Transaction(_Notify_Tran, Val(Txt_DistCode.Text), _RefNo, "INDREQ", "", 99)
                If Error_Str <> String.Empty Then
                    Throw New Exception(Error_Str)
                End If

                Set_RefNum("IndentRequest Transaction", _RefNo)
                _RefSeq = SetSeqNo(Con, Prop_Voucher_Code, Prop_BookTypeCode, Prop_Multiple_Company_Code, 0, _RefSeq, Prop_SystemDate, Till_Name, "")
                If _RefSeq = 0 Then
                    Throw New Exception("No Master settings for this Transaction")
                End If
            End If

            Con.CommitTransaction()

        Catch ex As Exception
            Con.RollBack()
            Con.Close()
            ShowErrorMsg(Me.Name, "UpdateData_Indent_Request", ex, "", MsgBoxStyle.Critical)
            Return False
        Finally
            Con.Close()
        End Try

        ' Display and printing failures are ignored after commit, so the method still returns
        ' True.
        Try
            Show_RefNo("Please note the Indent Request no :" & _RefNo, "")
            If Bp_Confirm("Do you want to print Indent Request ?", "Print", MessageBoxIcon.Question, 2, "&Yes", "&No") = MsgBoxResult.Yes Then
                PrintPurchaseOrder(_RefNo, False, False, True)
            End If

        Catch ex As Exception

        End Try

        Return True

    End Function
End Class
