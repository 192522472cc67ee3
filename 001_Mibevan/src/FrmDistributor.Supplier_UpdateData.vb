' Saves the distributor master form to the database inside one transaction. After validation it
' works out the tax, C form and status flags, then either inserts a new Mast_Distributor row under
' a freshly reserved reference number or updates the existing row by Dist_Code, writing audit
' records when editing. It then rewrites the distributor's extra detail rows from the Dgv_Contact
' grid. Text is passed through SqlQuote before being placed in SQL strings, and any exception
' rolls back every change and returns False.
Partial Public Class FrmDistributor
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Doubles each single quote so text can sit inside a single-quoted SQL literal; for example
    ''' it's becomes it''s, which the database reads back as it's.
    ''' </summary>
    Private Shared Function SqlQuote(ByVal Value As String) As String
        Return Replace(Value, "'", "''")
    End Function

    ''' <summary>
    ''' Returns True only after CommitTransaction succeeds; a failed validation returns False before
    ''' any connection is opened, and any later exception returns False after rollback.
    ''' </summary>
    Private Function UpdateData() As Boolean
        Dim RefNum As Long, StrNewId As String, LogRefNo As Long, StrEditId As String = "", TaxCode As Integer, CForm As Integer
        Dim Status As Integer

        If Validateall_DistMast() = False Then
            UpdateData = False
            Exit Function
        End If

        Try
            ' Appending an empty string turns a Nothing SelectedValue into "" so Val yields 0
            ' instead of failing.
            TaxCode = Val(CmbCstTax.SelectedValue & "")
            CForm = 0
            If ChkCform.Checked = True Then CForm = 1
            ' The tax code and C form only apply when the selected purchase type's itemdata_id is
            ' 2; both statements after Then are conditional, so any other type stores 0 for both.
            If Val(CmbPurcType.Items(CmbPurcType.SelectedIndex).itemdata_id) <> 2 Then TaxCode = 0 : CForm = 0
            Status = 0
            If ChkDistStatus.Checked = True Then Status = 1
            ' The connection must be open before the transaction starts; every statement up to
            ' CommitTransaction shares it, so a failed detail insert also undoes the master insert
            ' or update.
            Con.Open()
            Con.BeginTransaction()

            ' An empty ActionType means a new distributor; any other value takes the update
            ' branch, though only "Edit" writes audit records.
            If ActionType = "" Then
                ' The reserved number becomes Dist_Code, and Set_RefNum stores it only after the
                ' insert runs, so a failed insert inside the transaction does not record it.
                RefNum = Get_RefNum("Dist Master", True)
                TxtDistCode.Text = Val(RefNum)
                ' A typed id is kept as is; otherwise one is built from the row count plus one,
                ' padded to five digits and prefixed with the purchase type's first letter, e.g.
                ' 41 rows and a type starting with L give "00000" & 42, cut to "00042", then
                ' "L00042".
                If Trim(TxtDistId.Text) = String.Empty Then
                    StrNewId = Con.GetValue("Select count(Dist_Code) + 1 from Mast_Distributor")
                    StrNewId = "00000" & Val(StrNewId)
                    StrNewId = StrNewId.Substring(StrNewId.Length - 5, 5)
                    TxtDistId.Text = Mid(CmbPurcType.Text, 1, 1) & StrNewId
                End If
                Sql = "Insert into Mast_Distributor "
                Sql = Sql & " (Dist_Code, Dist_Id, Dist_Name, Dist_Payable_Name, Dist_Credit_Days, Dist_Lead_Days, Dist_Payment_Mode"
                Sql = Sql & ", Dist_Purc_Type, Dist_Type, Dist_Area,Dist_State, Dist_IsConsignee, Dist_Status, Dist_Address_1, Dist_Address_2, Dist_Address_3"
                Sql = Sql & ", Dist_Place, Dist_City, Dist_PinCode, Dist_Cont_Person, Dist_Phone_1"
                Sql = Sql & ", Dist_Phone_2, Dist_Mobile_1, Dist_Mobile_2, Dist_Email"
                Sql = Sql & ", Dist_Tin_Number, Dist_CST_Number"
                Sql = Sql & ", Dist_ODays, Dist_PDays, Dist_Formula"
                Sql = Sql & ", Dist_Cst_Tax_Code, Dist_Cform, Dist_GST_Number,Dist_With_Po,Dist_Reorder_Days,Dist_Order_Days,Dist_Tcs_Perc,Dist_Cr_Date, Ts)"
                Sql = Sql & " values "
                ' Values must follow the column list above in the same order; Dist_IsConsignee is
                ' written as 0, and the two getdate() calls fill Dist_Cr_Date and Ts.
                Sql = Sql & "(" & Val(TxtDistCode.Text)
                Sql = Sql & ", '" & SqlQuote(TxtDistId.Text) & "'"
                Sql = Sql & ", '" & SqlQuote(TxtDistName.Text) & "'"
                Sql = Sql & ", '" & SqlQuote(TxtDistPayName.Text) & "'"
                Sql = Sql & ", " & Val(TxtDistCreditDays.Text)
                Sql = Sql & ", " & Val(TxtDistLeadDays.Text)
                Sql = Sql & ", " & Val(CmbDistDefPayment.Items(CmbDistDefPayment.SelectedIndex).itemdata_id)
                Sql = Sql & ", " & Val(CmbPurcType.Items(CmbPurcType.SelectedIndex).itemdata_id)
                Sql = Sql & ", " & Val(CmbDistType.Items(CmbDistType.SelectedIndex).itemdata_id)
                Sql = Sql & ", " & Val(CmbDistArea.Items(CmbDistArea.SelectedIndex).itemdata_id)
                Sql = Sql & ", " & Val(CmbState.Items(CmbState.SelectedIndex).Itemdata_Id)
                Sql = Sql & ", " & 0
                Sql = Sql & ", " & Status
                Sql = Sql & ", '" & SqlQuote(TxtDistAddr1.Text) & "'"
                Sql = Sql & ", '" & SqlQuote(TxtDistAddr2.Text) & "'"
                Sql = Sql & ", '" & SqlQuote(TxtDistAddr3.Text) & "'"
                Sql = Sql & ", '" & SqlQuote(TxtDistPlace.Text) & "'"
                Sql = Sql & ", '" & SqlQuote(TxtDistCity.Text) & "'"
                Sql = Sql & ", '" & SqlQuote(TxtDistPin.Text) & "'"
                Sql = Sql & ", '" & SqlQuote(TxtDistContName.Text) & "'"
                Sql = Sql & ", '" & SqlQuote(TxtDistPhone1.Text) & "'"
                Sql = Sql & ", '" & SqlQuote(TxtDistPhone2.Text) & "'"
                Sql = Sql & ", '" & SqlQuote(TxtDistMobile1.Text) & "'"
                Sql = Sql & ", '" & SqlQuote(TxtDistMobile2.Text) & "'"
                Sql = Sql & ", '" & SqlQuote(TxtDistEmail.Text) & "'"
                Sql = Sql & ", '" & SqlQuote(TxtDistTin.Text) & "'"
                Sql = Sql & ", '" & SqlQuote(TxtDistCst.Text) & "'"
                ' Get_WeekDays turns each checked-list box into the text stored for the order and
                ' payment collection days.
                Sql = Sql & ", '" & Get_WeekDays(ClbPurOrdDays) & "'"
                Sql = Sql & ", '" & Get_WeekDays(ClbPaymColDays) & "'"
                Sql = Sql & ", " & Val(TxtDistFormula.Text & "")
                Sql = Sql & ", " & TaxCode
                Sql = Sql & ", " & CForm
                Sql = Sql & ", '" & SqlQuote(TxtDistGstno.Text) & "'"
                ' Stores the numeric CheckState value, 1 when checked and 0 when unchecked.
                Sql = Sql & ", " & Val(ChkDistPo.CheckState)
                Sql = Sql & ", " & Val(TxtreorderDays.Text)
                Sql = Sql & ", " & Val(TxtOrderDays.Text)
                Sql = Sql & ", " & Val(TxtTcsPerc.Text)
                Sql = Sql & ", getdate()"
                Sql = Sql & ", getdate()"

                Sql = Sql & ")"
                Con.Execute(Sql)
                Call Set_RefNum("Dist Master", RefNum)
            Else
                ' Rows are matched on the code shown in TxtDistCode; Dist_IsConsignee and
                ' Dist_Cr_Date are not in the SET list, so they keep their existing values.
                Sql = "Update Mast_Distributor set"
                Sql = Sql & " Dist_Id = '" & SqlQuote(TxtDistId.Text) & "'"
                Sql = Sql & ", Dist_Name = '" & SqlQuote(TxtDistName.Text) & "'"
                Sql = Sql & ", Dist_Payable_Name = '" & SqlQuote(TxtDistPayName.Text) & "'"
                Sql = Sql & ", Dist_Credit_Days = " & Val(TxtDistCreditDays.Text)
                Sql = Sql & ", Dist_Lead_Days = " & Val(TxtDistLeadDays.Text)
                Sql = Sql & ", Dist_Payment_Mode = " & Val(CmbDistDefPayment.Items(CmbDistDefPayment.SelectedIndex).itemdata_id)
                Sql = Sql & ", Dist_Purc_Type = " & Val(CmbPurcType.Items(CmbPurcType.SelectedIndex).itemdata_id)
                Sql = Sql & ", Dist_Type = " & Val(CmbDistType.Items(CmbDistType.SelectedIndex).itemdata_id)
                Sql = Sql & ", Dist_Area = " & Val(CmbDistArea.Items(CmbDistArea.SelectedIndex).itemdata_id)
                Sql = Sql & ", Dist_State=" & Val(CmbState.Items(CmbState.SelectedIndex).Itemdata_Id)
                Sql = Sql & ", Dist_Address_1 = '" & SqlQuote(TxtDistAddr1.Text) & "'"
                Sql = Sql & ", Dist_Address_2 = '" & SqlQuote(TxtDistAddr2.Text) & "'"
                Sql = Sql & ", Dist_Address_3 = '" & SqlQuote(TxtDistAddr3.Text) & "'"
                Sql = Sql & ", Dist_Place = '" & SqlQuote(TxtDistPlace.Text) & "'"
                Sql = Sql & ", Dist_City = '" & SqlQuote(TxtDistCity.Text) & "'"
                Sql = Sql & ", Dist_PinCode = '" & SqlQuote(TxtDistPin.Text) & "'"
                Sql = Sql & ", Dist_Cont_Person = '" & SqlQuote(TxtDistContName.Text) & "'"
                Sql = Sql & ", Dist_Phone_1 = '" & SqlQuote(TxtDistPhone1.Text) & "'"
                Sql = Sql & ", Dist_Phone_2 = '" & SqlQuote(TxtDistPhone2.Text) & "'"
                Sql = Sql & ", Dist_Mobile_1 = '" & SqlQuote(TxtDistMobile1.Text) & "'"
                Sql = Sql & ", Dist_Mobile_2 = '" & SqlQuote(TxtDistMobile2.Text) & "'"
                Sql = Sql & ", Dist_Email = '" & SqlQuote(TxtDistEmail.Text) & "'"
                Sql = Sql & ", Dist_Tin_Number = '" & SqlQuote(TxtDistTin.Text) & "'"
                Sql = Sql & ", Dist_CST_Number = '" & SqlQuote(TxtDistCst.Text) & "'"
                Sql = Sql & ", Dist_ODays = '" & Get_WeekDays(ClbPurOrdDays) & "'"
                Sql = Sql & ", Dist_PDays = '" & Get_WeekDays(ClbPaymColDays) & "'"
                Sql = Sql & ", Dist_Formula = " & Val(TxtDistFormula.Text & "")
                Sql = Sql & ", Dist_Cst_Tax_Code = " & TaxCode
                Sql = Sql & ", Dist_Cform = " & CForm
                Sql = Sql & ", Dist_Status = " & Status
                Sql = Sql & ", Dist_Gst_Number = '" & SqlQuote(TxtDistGstno.Text) & "'"
                Sql = Sql & ", Dist_With_Po = " & Val(ChkDistPo.CheckState)
                Sql = Sql & ", Dist_Reorder_Days=" & Val(TxtreorderDays.Text)
                Sql = Sql & ", Dist_Order_Days=" & Val(TxtOrderDays.Text)
                Sql = Sql & ", Dist_Tcs_Perc=" & Val(TxtTcsPerc.Text)
                Sql = Sql & ", Ts = Getdate()"
                Sql = Sql & " where Dist_Code = " & Val(TxtDistCode.Text)
                Con.Execute(Sql)
                If ActionType = "Edit" Then
                    ' Both audit helpers return an empty string on success and a message
                    ' otherwise; throwing the message sends control to the Catch, which also rolls
                    ' back the distributor update.
                    LogRefNo = Get_RefNum("AUDIT", True)
                    StrEditId = Insert_Audit_Master(LogRefNo, Val(TxtDistCode.Text), Val(TxtDistCode.Text), "Master", "Edit Dist", ActionType)
                    If StrEditId <> "" Then Throw New Exception(StrEditId)
                    StrEditId = Insert_Audit_Data(LogRefNo, Me, Val(TxtDistCode.Text), False)
                    If StrEditId <> "" Then Throw New Exception(StrEditId)
                    Call Set_RefNum("Audit", LogRefNo)
                End If
            End If

            With Dgv_Contact
                ' An existing distributor's detail rows are deleted first so the grid fully
                ' replaces them; a new distributor has none to delete.
                If ActionType = "" Then
                Else
                    Sql = "Delete from Mast_Dist_Other_Dtl where Dist_Other_Dist_Code = " & Val(TxtDistCode.Text)
                    Con.Execute(Sql)
                End If
                For I As Integer = 0 To .RowCount - 1
                    ' A row is saved only when its first cell is above 0 and its caption or value
                    ' is not blank; rows with both blank are skipped, and an empty grid leaves no
                    ' detail rows.
                    If .Item(0, I).Value > 0 Then
                        If Trim(.Item(1, I).Value & "") <> String.Empty Or Trim(.Item(2, I).Value & "") <> String.Empty Then
                            Sql = "Insert into Mast_Dist_Other_Dtl "
                            Sql = Sql & " (Dist_Other_Dist_Code, Dist_Other_Caption, Dist_Other_Value, Ts)"
                            Sql = Sql & " values "
                            Sql = Sql & "(" & Val(TxtDistCode.Text)
                            Sql = Sql & ", '" & SqlQuote(Trim(.Item(1, I).Value)) & "'"
                            Sql = Sql & ", '" & SqlQuote(Trim(.Item(2, I).Value)) & "'"
                            Sql = Sql & ", getdate()"
                            Sql = Sql & ")"
                            Con.Execute(Sql)
                        End If
                    End If
                Next
            End With
            ' Only here do the master row, reference numbers, audit records and detail rows become
            ' permanent together.
            Con.CommitTransaction()
        Catch ex As Exception
            ' Rollback discards every change made since BeginTransaction; the Finally block still
            ' runs after Exit Function, so Close is called again.
            Con.RollBack()
            Con.Close()
            ShowErrorMsg(Name, "UpdateData", ex, "", MsgBoxStyle.Critical)
            UpdateData = False
            Exit Function
        Finally
            Con.Close()
        End Try
        ' Reached only when the Try block completed without an exception.
        UpdateData = True
    End Function

End Class
