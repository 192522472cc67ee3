' Validates a purchase receipt note on the form before it is saved and returns True only when
' every check passes. A Cancel action is decided wholly by Validate_PurchaseRnCancel, and an Edit
' action must pass that same check before the rest runs. After that come the header checks: the
' last reference date, the distributor, the document date, the document number and its duplicates,
' and the amount. The grid rows in Bp_Item are then checked one by one. When ActionType is not
' empty, each row's quantity is also compared with the quantity later transactions have already
' tracked against this note. Each failure shows a message, moves focus or the current cell to the
' field at fault, and returns False.
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic.ControlChars

Partial Public Class FrmPurchase
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Checks run in a fixed order and stop at the first failure, so the user sees only one problem
    ''' per attempt. Any exception is reported through ShowErrorMsg and also yields False.
    ''' </summary>
    Private Function Validate_Receipt_Note() As Boolean
        Try
            Dim _Where As String = ""
            Dim Tx_ReceiptNoteCancel As DateTime
            Dim Long_Temp As Long
            Dim Str_Temp As String
            Dim Str_Err_Msg As String

            Dim Rs_Val As New DataView
            ' On a single line this reads: Cancel returns the cancel check's own result; Edit
            ' returns False if that check fails, otherwise it falls through to the full checks
            ' below; any other action skips the cancel check.
            If ActionType.ToUpper = "Cancel".ToUpper Then Return Validate_PurchaseRnCancel() _
  Else If ActionType.ToUpper = "Edit".ToUpper Then If Not Validate_PurchaseRnCancel() Then Return False

            ' This runs only when ActionType is empty. The GRN date may equal the stored reference
            ' date but not come before it, because the comparison is strictly greater-than.
            If ActionType.ToUpper = String.Empty Then
                ' Reads the Tran_Ref_Date kept against Prop_Voucher_Code; Val turns a non-numeric
                ' voucher code into 0.
                Tx_ReceiptNoteCancel = Con.GetValue("Select Tran_Ref_Date from tran_ref_number where Tran_Ref_Id = " & Val(Prop_Voucher_Code))
                If Tx_ReceiptNoteCancel > DtpGrnDt.Value Then
                    ShowMsg(Me.Name, "Date Mismatch", "Please check your GRN Date" & CrLf & _
                            "Your last RN date is " & Format(Tx_ReceiptNoteCancel, "dd/MM/yyyy") & "RN date cannot be less than last transaction date", MsgBoxStyle.Critical)
                    Return False
                End If
            End If


            ' The check is made on the code box, but focus goes to the name box.
            If TxtDistCode.Text = String.Empty Then
                ShowMsg(Me.Name, "Empty Distributor", _
                        "Distributor Name cannot be empty", MsgBoxStyle.Critical)
                If TxtDistName.Enabled And TxtDistName.Visible Then TxtDistName.Focus()
                Return False
            End If


            ' A document date equal to the GRN date passes; only a later one is rejected.
            If DtpInvoiceDt.Value > DtpGrnDt.Value Then
                ShowMsg(Me.Name, "Document Date Mismatch", _
                        "Document Date cannot be greater than GRN date", MsgBoxStyle.Critical)
                If DtpInvoiceDt.Enabled And DtpInvoiceDt.Visible Then DtpInvoiceDt.Focus()
                Return False
            End If

            ' Trim makes a number made only of spaces count as empty.
            If Trim(TxtInvoiceNo.Text) = String.Empty Then
                ShowMsg(Me.Name, "Empty Document Number", _
                        "Document Number cannot be Empty", MsgBoxStyle.Critical)
                If TxtInvoiceNo.Enabled And TxtInvoiceNo.Visible Then TxtInvoiceNo.Focus()
                Return False
            End If

            ' Searches for another active purchase (Purc_Status = 1) with the same distributor and
            ' document number, inside the financial-year clause built by Get_FinYear from the
            ' invoice date. The current GRN number is excluded so that re-saving this note does
            ' not match itself. Single quotes are doubled so the number stays one SQL string
            ' literal.
            Long_Temp = Con.GetValue("select Purc_Ref_No from Tran_Purc_Head where Purc_Dist_Code = " & Val(TxtDistCode.Text) & " and Purc_Inv_no = '" & Replace(TxtInvoiceNo.Text, "'", "''") & "' and " & _
                                     Get_FinYear("Purc_Inv_Dt", Cfg_Check_FinYear_Wise, DtpInvoiceDt.Value.ToString("MM/dd/yyyy")) & " and Purc_No <> " & Val(TxtGrnNo.Text) & " and Purc_Status = 1")
            ' Concatenating with an empty string before Val makes a missing result read as 0,
            ' meaning no duplicate.
            If Val(Long_Temp & "") <> 0 Then
                ShowMsg(Me.Name, "Duplicate Document Number", _
                        "Document number already found for this distributor" & CrLf & _
                        "Receipt Note No : " & Long_Temp, MsgBoxStyle.Critical)
                If TxtInvoiceNo.Enabled And TxtInvoiceNo.Visible Then TxtInvoiceNo.Focus()
                Return False
            End If

            ' Val returns 0 for non-numeric text, so an amount such as "abc" is rejected like a
            ' zero.
            If Val(TxtInvoiceAmt.Text) = 0 Then
                ShowMsg(Me.Name, "Document Amount Zero", _
                        "Document Amount cannot be ZERO", MsgBoxStyle.Critical)
                If TxtInvoiceAmt.Enabled And TxtInvoiceAmt.Visible Then TxtInvoiceAmt.Focus()
                Return False
            End If

            With Bp_Item
                ' An empty first row (no code, no quantity, no free quantity) fails without any
                ' message, so saving a note with no items is simply refused.
                If Val(.Item("Code", 0).Value) = 0 And Val(.Item("Qty", 0).Value) = 0 And Val(.Item("FreeQty", 0).Value) = 0 Then
                    Return False
                End If

                For I As Integer = 0 To .RowCount - 1
                    ' The loop stops at the first row with a zero Sno or Code, unless the Code is
                    ' zero and a quantity or name was typed in, so rows after it are never checked.
                    If (Not Val(.Item("Sno", I).Value) = 0 And Not Val(.Item("Code", I).Value) = 0) Or _
                       (Val(.Item("Code", I).Value) = 0 And (Not Val(.Item("Qty", I).Value) = 0 Or Trim(.Item("Name", I).Value & "") <> String.Empty)) Then
                        ' Unit net cost used only by the selling-price floor further down. When
                        ' Tax_IE is 0 it is rebuilt as (Net_Amt − Tax_Amt) / (Qty + FreeQty). For
                        ' example, net 1180, tax 180, qty 8 and free 2 give (1180 − 180) / 10 =
                        ' 100.
                        Dim n_NetCost As Double = Val(.Item("NetCost", I).Value)
                        If Val(.Item("Tax_IE", I).Value) = 0 Then n_NetCost = (Val(.Item("Net_Amt", I).Value) - Val(.Item("Tax_Amt", I).Value)) / (Val(.Item("Qty", I).Value) + Val(.Item("FreeQty", I).Value))

                        ' A coded row passes if any of Qty, FreeQty, Billed_Qty or RefNo is
                        ' non-zero; all four zero is treated as a missing quantity.
                        If Not Val(.Item("Code", I).Value) = 0 And Val(.Item("Qty", I).Value) = 0 And _
                                   Val(.Item("FreeQty", I).Value) = 0 And Val(.Item("Billed_Qty", I).Value) = 0 And Val(.Item("RefNo", I).Value) = 0 Then
                            ShowMsg(Me.Name, "Empty Quantity", "Item quantity cannot be empty", MsgBoxStyle.Critical)
                            .CurrentCell = .Item("Qty", I)
                            Return False
                        End If

                        ' This branch and the next catch rows where a quantity or a name was typed
                        ' without selecting an item code.
                        If Val(.Item("Code", I).Value) = 0 And Not Val(.Item("Qty", I).Value) = 0 Then
                            ShowMsg(Me.Name, "Empty Item", "Item Code cannot be empty", MsgBoxStyle.Critical)
                            .CurrentCell = .Item("Code", I)
                            Return False
                        End If

                        If Val(.Item("Code", I).Value) = 0 And Trim(.Item("Name", I).Value) <> String.Empty Then
                            ShowMsg(Me.Name, "Empty Item", "Item Code cannot be empty", MsgBoxStyle.Critical)
                            .CurrentCell = .Item("Code", I)
                            Return False
                        End If

                        ' A positive code with a blank name means the item lookup did not fill the
                        ' row.
                        If Val(.Item("Code", I).Value) > 0 And Trim(.Item("Name", I).Value) = String.Empty Then
                            ShowMsg(Me.Name, "Empty Item", "Item cannot be empty", MsgBoxStyle.Critical)
                            .CurrentCell = .Item("Code", I)
                            Return False
                        End If


                        ' A zero rate is allowed only when the row carries a free quantity.
                        If Val(.Item("Rate", I).Value) = 0 And Val(.Item("FreeQty", I).Value) = 0 Then
                            ShowMsg(Me.Name, "Empty Rate", "Rate cannot be empty", MsgBoxStyle.Critical)
                            .CurrentCell = .Item("Rate", I)
                            Return False
                        End If

                        If Val(.Item("Selling", I).Value) = 0 Then
                            ShowMsg(Me.Name, "Empty Selling", "Selling price cannot be empty", MsgBoxStyle.Critical)
                            .CurrentCell = .Item("Selling", I)
                            Return False
                        End If

                        If Val(.Item("Mrp", I).Value) = 0 Then
                            ShowMsg(Me.Name, "Empty Mrp", "M.R.P cannot be empty", MsgBoxStyle.Critical)
                            .CurrentCell = .Item("Mrp", I)
                            Return False
                        End If

                        ' Together with the next check this enforces Mrp ≥ Selling ≥ net cost. For
                        ' example, Mrp 120, Selling 110 and net cost 100 pass, while Selling 95
                        ' fails at the net-cost check.
                        If Val(.Item("Mrp", I).Value) < Val(.Item("Selling", I).Value) Then
                            ShowMsg(Me.Name, "Invalid Mrp", "M.R.P cannot be less than Selling price", MsgBoxStyle.Critical)
                            .CurrentCell = .Item("Mrp", I)
                            Return False
                        End If

                        If Val(.Item("Selling", I).Value) < Val(n_NetCost) Then
                            ShowMsg(Me.Name, "Invalid Selling", "Selling price cannot be less than Net Cost", MsgBoxStyle.Critical)
                            .CurrentCell = .Item("Selling", I)
                            Return False
                        End If

                        ' The ROI rule applies only when the grid has both columns, and a Min_ROI
                        ' of 0 turns it off. ROI 8 against a minimum of 10 fails, and the cursor
                        ' goes to Rate, since the rate is what changes the ROI.
                        If .Get_Column_Index("ROI") >= 0 And .Get_Column_Index("Min_ROI") >= 0 Then
                            If Val(.Item("ROI", I).Value) < Val(.Item("Min_ROI", I).Value) And Not Val(.Item("Min_ROI", I).Value) = 0 Then
                                ShowMsg(Me.Name, "Minimum ROI%", "ROI % : " & Val(.Item("ROI", I).Value) & " cannot be less than minimum ROI % : " & Val(.Item("Min_ROI", I).Value) & CrLf & " for the Sno. " & Val(.Item("Sno", I).Value), MsgBoxStyle.Critical)
                                .CurrentCell = .Item("Rate", I)
                                Return False
                            End If
                        End If

                        ' An EAN code may belong to only one item. The same item reusing its own
                        ' code passes because Item_Code is excluded; otherwise the owning item's
                        ' name is fetched for the message.
                        If .Get_Column_Index("EanCode") >= 0 Then
                            If Trim(.Item("EanCode", I).Value) <> String.Empty Then
                                Sql = "Select max(Item_Code) from Mast_Item_Eancode where Item_EanCode = '" & Replace(Trim(.Item("EanCode", I).Value), "'", "''") & "' and Item_Code <> " & Val(.Item("Code", I).Value)
                                Str_Temp = Con.GetValue(Sql) & ""
                                If Val(Str_Temp) > 0 Then
                                    Sql = "Select Item_Name from Mast_Item where Item_Code = " & Val(Str_Temp)
                                    Str_Temp = Con.GetValue(Sql)
                                    ShowMsg(Me.Name, "Duplicate Eancode", "Eancode [" & Trim(.Item("EanCode", I).Value) & "]already found for the item " & Trim(Str_Temp), MsgBoxStyle.Critical)
                                    .CurrentCell = .Item("EanCode", I)
                                    Return False
                                End If
                            End If
                        End If

                        ' Batch, expiry, packed-date and variant checks, and the collection of
                        ' rows for the adjusted-quantity check, apply only to rows with a quantity
                        ' or a free quantity.
                        If (Val(.Item("Qty", I).Value) <> 0 Or Val(.Item("FreeQty", I).Value) <> 0) Then
                            ' Batch_Conf equal to 1 makes the batch number mandatory for the item.
                            If Val(.Item("Batch_Conf", I).Value) = 1 AndAlso Trim(.Item("BatchNo", I).Value) = String.Empty Then
                                    ShowMsg(Me.Name, "Empty Batch Number", "Batch number cannot be empty", MsgBoxStyle.Critical)
                                    .CurrentCell = .Item("BatchNo", I)
                                    Return False
                                End If

                            ' Expiry is required when Exp_Conf is "M" or "D". Any underscore left
                            ' in the display text counts as an incomplete date.
                            If .Item("Exp_Conf", I).Value = "M" Or .Item("Exp_Conf", I).Value = "D" Then
                                If .Item("Exp_Date_Disp", I).Value = "" Then
                                    ShowMsg(Me.Name, "Empty Expiry Date", "Expiry Date cannot be empty", MsgBoxStyle.Critical)
                                    .CurrentCell = .Item("Exp_Date_Disp", I)
                                    If .Visible And .Enabled Then .Focus()
                                    Return False
                                End If
                                If InStr(.Item("Exp_Date_Disp", I).Value, "_") > 0 Then
                                    ShowMsg(Me.Name, "Invalid Expiry Date", "Expiry Date is invalid", MsgBoxStyle.Critical)
                                    .CurrentCell = .Item("Exp_Date_Disp", I)
                                    If .Visible And .Enabled Then .Focus()
                                    Return False
                                End If
                            End If

                            ' Same rule as expiry, driven by Pkd_Conf and checked against the
                            ' packed-date display text.
                            If .Item("Pkd_Conf", I).Value = "M" Or .Item("Pkd_Conf", I).Value = "D" Then
                                If .Item("Pkd_Date_Disp", I).Value = "" Then
                                    ShowMsg(Me.Name, "Empty Packed Date", "Packed Date cannot be empty", MsgBoxStyle.Critical)
                                    .CurrentCell = .Item("Pkd_Date_Disp", I)
                                    If .Visible And .Enabled Then .Focus()
                                    Return False
                                End If
                                If InStr(.Item("Pkd_Date_Disp", I).Value, "_") > 0 Then
                                    ShowMsg(Me.Name, "Invalid Packed Date", "Packed Date is invalid", MsgBoxStyle.Critical)
                                    .CurrentCell = .Item("Pkd_Date_Disp", I)
                                    If .Visible And .Enabled Then .Focus()
                                    Return False
                                End If
                            End If

                            ' For item type 4, Variant_Conf is a comma-separated list of flags
                            ' read by position: 0 brand, 1 style, 2 colour, 3 size, 4 design, 5
                            ' gender, 6 material. It must hold at least seven entries. A positive
                            ' flag makes that attribute mandatory; for example, "1,0,1,0,0,0,0"
                            ' requires a brand and a colour.
                            If Val(.Item("Item_Type", I).Value) = 4 And Trim(.Item("Variant_Conf", I).Value) <> "" Then
                                Dim Str_Variant() As String = Trim(.Item("Variant_Conf", I).Value).Split(",")
                                If Val(Str_Variant(0)) > 0 AndAlso Val(.Item("Var_Brand_Name", I).Value) = 0 Then
                                        ShowMsg(Me.Name, "Invalid Brand", "Brand cannot be empty", MsgBoxStyle.Critical)
                                        .CurrentCell = .Item("Var_Brand_Name", I)
                                        If .Visible And .Enabled Then .Focus()
                                        Return False
                                    End If

                                If Val(Str_Variant(2)) > 0 AndAlso Val(.Item("Var_Colour_Name", I).Value) = 0 Then
                                        ShowMsg(Me.Name, "Invalid Colour", "Colour cannot be empty", MsgBoxStyle.Critical)
                                        .CurrentCell = .Item("Var_Colour_Name", I)
                                        If .Visible And .Enabled Then .Focus()
                                        Return False
                                    End If

                                ' Design is checked as text, while the other attributes are
                                ' checked as non-zero numbers.
                                If Val(Str_Variant(4)) > 0 AndAlso Trim(.Item("Var_Design_Code", I).Value) = "" Then
                                        ShowMsg(Me.Name, "Invalid Design", "Design cannot be empty", MsgBoxStyle.Critical)
                                        .CurrentCell = .Item("Var_Design_Code", I)
                                        If .Visible And .Enabled Then .Focus()
                                        Return False
                                    End If

                                If Val(Str_Variant(3)) > 0 AndAlso Val(.Item("Var_Size_Name", I).Value) = 0 Then
                                        ShowMsg(Me.Name, "Invalid Size", "Size cannot be empty", MsgBoxStyle.Critical)
                                        .CurrentCell = .Item("Var_Size_Name", I)
                                        If .Visible And .Enabled Then .Focus()
                                        Return False
                                    End If


                                If Val(Str_Variant(1)) > 0 AndAlso Val(.Item("Var_Style_Name", I).Value) = 0 Then
                                        ShowMsg(Me.Name, "Invalid Style", "Style cannot be empty", MsgBoxStyle.Critical)
                                        .CurrentCell = .Item("Var_Style_Name", I)
                                        If .Visible And .Enabled Then .Focus()
                                        Return False
                                    End If

                                If Val(Str_Variant(5)) > 0 AndAlso Val(.Item("Var_Gender_Name", I).Value) = 0 Then
                                        ShowMsg(Me.Name, "Invalid Gender", "Gender cannot be empty", MsgBoxStyle.Critical)
                                        .CurrentCell = .Item("Var_Gender_Name", I)
                                        If .Visible And .Enabled Then .Focus()
                                        Return False
                                    End If


                                If Val(Str_Variant(6)) > 0 AndAlso Val(.Item("Var_Material_Name", I).Value) = 0 Then
                                        ShowMsg(Me.Name, "Invalid Material", "Material cannot be empty", MsgBoxStyle.Critical)
                                        .CurrentCell = .Item("Var_Material_Name", I)
                                        If .Visible And .Enabled Then .Focus()
                                        Return False
                                    End If
                            End If


                            If ActionType <> "" Then
                                If _Where <> "" Then _Where = _Where & " union all "
                                _Where = _Where & "Select " & Val(Bp_Item.Item("RefNo", I).Value) & " as RefNo, " & Val(Bp_Item.Item("RefSno", I).Value) & _
                                    " as RefSNo, " & Val(GetQty_wtih_Free(Bp_Item, I, Nothing)) & " as Qty, '" & Replace(Trim(Bp_Item.Item("Name", I).Value), "'", "''") & "' as ProductName, " & I & " as Sno"
                            End If
                        End If
                    Else
                        Exit For
                    End If
                Next
            End With

            ' The collected rows are joined to the total Target_Tran_Qty tracked against this RN
            ' number for each source line. Rows whose quantity is below that total are returned.
            ' For example, qty 5 against a tracked 8 is listed; a line with no tracking counts as
            ' 0 adjusted.
            If _Where <> "" Then
                Sql = ""
                Sql &= "select isnull(Bill_Qty, 0) AdjQty, *"
                Sql &= " from (" & _Where & ") a"

                Sql &= " Left outer join ("
                    Sql &= " Select Source_Tran_No, Source_Tran_Sno, SUM(Target_Tran_Qty) Bill_Qty from Tran_Track_Transaction with (nolock)"
                    Sql &= " where Source_Type = 'RN'"
                    Sql &= " and Source_Tran_No = " & Val(TxtGrnNo.Text)
                    Sql &= " group by Source_Tran_No, Source_Tran_Sno"
                Sql &= ") Track on RefNo = Source_Tran_No and RefSNo = Source_Tran_Sno"

                Sql &= " where qty < isnull(Bill_Qty, 0)"

                ' The named table is cleared before filling, so rows left from an earlier run do
                ' not mix into this result.
                Con.Remove_DataTable("ValidateReceiptNote", False)
                Con.Fill_DataSet(Sql, "ValidateReceiptNote", False)
                Rs_Val = New DataView(Con_DataSet.Tables("ValidateReceiptNote"), "", "", DataViewRowState.CurrentRows)
                Con.Remove_DataTable("ValidateReceiptNote", False)
                If Rs_Val.Count > 0 Then
                    Str_Err_Msg = "<SIZE=10>Receipt Note Qty cannot be less than Adjusted Qty"
                    Str_Err_Msg &= ", <B>Total Count is <COLOR=Red>" & Rs_Val.Count & "</B></COLOR>"
                    Str_Err_Msg &= Lf & Lf
                    ' The message lists the first six rows in full, adds "..." for the seventh,
                    ' and adds nothing further. The total count shown above still covers all rows.
                    For I As Integer = 0 To Rs_Val.Count - 1
                        If Str_Err_Msg <> "" And I <= 6 Then Str_Err_Msg &= Lf
                        If I < 6 Then
                            Str_Err_Msg &= Rs_Val.Item(I)("ProductName").ToString() & " : RN Qty <B>" & Rs_Val.Item(I)("Qty").ToString() & "</B>   Adj Qty <B>" & Rs_Val.Item(I)("AdjQty").ToString() & "</B>"
                        ElseIf I = 6 Then
                            Str_Err_Msg &= "<B>...</B>"
                        End If
                    Next

                    Str_Err_Msg &= "</SIZE>"
                    Bp_Confirm(Str_Err_Msg, "Qty Mismatch", MessageBoxIcon.Exclamation)
                    ' Sno carries the grid row index, so the cursor lands on the UD_Id cell of the
                    ' first row at fault.
                    If Str_Err_Msg <> "" Then Bp_Item.CurrentCell = Bp_Item.Item("UD_Id", CInt(Val(Rs_Val.Item(0)("Sno").ToString())))
                    Return False
                End If
            End If

            Return True

        Catch ex As Exception
            ' Reports the exception with the form name and this method's name, then fails
            ' validation.
            ShowErrorMsg(Me.Name, "Validate_Receipt_Note", ex, "", MsgBoxStyle.Critical)
            Return False
        Finally
        End Try
    End Function


End Class
