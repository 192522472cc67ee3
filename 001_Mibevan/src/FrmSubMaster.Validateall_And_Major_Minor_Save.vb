' Checks and saves the simple master records that this form edits, using the shared TxtMaj* text
' boxes for every record type. Each Validateall_* function reads those boxes, rejects missing
' required fields, then queries the matching master table for another row with the same ID or
' name. The save functions run their validator first, then open a connection and transaction on
' the shared Con object. A new record takes the next number from a Ref_Number counter row; an
' existing record is updated by its code. The shared Sql string and Temp_DataView are overwritten
' on each call.
Partial Public Class FrmSubMaster
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns False and focuses the offending box on the first failed rule. A duplicate search
    ''' runs only after the required-field checks pass.
    ''' </summary>
    Public Function Validateall_DeliveryBoyMast() As Boolean
        Try
            ' A nonzero code means an existing record is being edited, so its ID is required. A
            ' new record (code 0) may leave the ID blank.
            If Val(TxtMajCode.Text) <> 0 And TxtMajId.Text = String.Empty Then
                MsgBox("Delivery Boy ID cannot be empty", MsgBoxStyle.Critical)
                If TxtMajId.Enabled And TxtMajId.Visible Then TxtMajId.Focus()
                Return False
            End If

            If TxtMajName.Text = String.Empty Then
                MsgBox("Delivery Boy Name cannot be empty", MsgBoxStyle.Critical)
                If TxtMajName.Enabled And TxtMajName.Visible Then TxtMajName.Focus()
                Return False
            End If

            If TxtMajMobile.Text = String.Empty Then
                ' Unlike the other checks, this one reports through Bp_Confirm rather than MsgBox.
                Bp_Confirm("Delivery Boy Mobile number cannot be empty", "Empty Mobile No", MessageBoxIcon.Error)
                If TxtMajMobile.Enabled And TxtMajMobile.Visible Then TxtMajMobile.Focus()
                Return False
            End If

            Sql = "Select DelBoy_Code"
            Sql &= ", DelBoy_Id"
            Sql &= ", DelBoy_Name"
            Sql &= " from Mast_Delivery_Boy"
            ' Doubling single quotes keeps a name such as O'Neil a valid SQL string literal. An ID
            ' or a name that matches an existing row counts as a clash.
            Sql &= " where (DelBoy_Id = '" & Replace(TxtMajId.Text, "'", "''") & "' or DelBoy_Name = '" & Replace(TxtMajName.Text, "'", "''") & "')"
            ' Excluding the record's own code lets an edit keep its current ID and name. For a new
            ' record, Val gives 0, so only rows with code 0 are excluded.
            Sql &= " and DelBoy_Code <> " & Val(TxtMajCode.Text)

            ' Drops any table of this name left by an earlier check before filling it again with
            ' this query's rows.
            Con.Remove_DataTable("ValidateDeliveryBoy", False)
            Con.Fill_DataSet(Sql, "ValidateDeliveryBoy", False)
            ' The view is sorted by ID, and only its first row is examined below. If several rows
            ' clash, the row with the lowest ID decides which message appears.
            Temp_DataView = New DataView(Con.Con_DataSet.Tables("ValidateDeliveryBoy"), "", "DelBoy_Id", DataViewRowState.CurrentRows)
            If Temp_DataView.Count > 0 Then
                ' The comparisons are case-insensitive, so "d1" typed against a stored "D1" is
                ' treated as the same ID. For a new record with a blank ID, any other row whose ID
                ' is also blank matches here and blocks the save. If the first row's uppercased ID
                ' and name both differ from the boxes, the check falls through and passes.
                If UCase(Temp_DataView.Item(0)("DelBoy_Id").ToString) = UCase(TxtMajId.Text) Then
                    MsgBox("Delivery Boy ID already found with" & vbCrLf & "Delivery Boy Name :" & UCase(Temp_DataView.Item(0)("DelBoy_Name").ToString), MsgBoxStyle.Critical)
                    Return False
                ElseIf UCase(Temp_DataView.Item(0)("DelBoy_Name").ToString) = UCase(TxtMajName.Text) Then
                    MsgBox("Delivery Boy Name already found with" & vbCrLf & "Delivery Boy Id :" & UCase(Temp_DataView.Item(0)("DelBoy_Id").ToString), MsgBoxStyle.Critical)
                    Return False
                End If
            End If
        Catch ex As Exception
            ' Any failure in the query or the view is reported and turns into a failed validation,
            ' so the save does not proceed.
            ShowErrorMsg(Me.Name, "Validateall_DeliveryBoyMast", ex, "", MsgBoxStyle.Critical)
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Follows the same rules as the delivery boy check against Mast_Discount, without the mobile
    ''' number requirement.
    ''' </summary>
    Public Function Validateall_DiscountMast() As Boolean
        Try
            If Val(TxtMajCode.Text) <> 0 And TxtMajId.Text = String.Empty Then
                MsgBox("Discount ID cannot be empty", MsgBoxStyle.Critical)
                If TxtMajId.Enabled And TxtMajId.Visible Then TxtMajId.Focus()
                Return False
            End If

            If TxtMajName.Text = String.Empty Then
                MsgBox("Discount Name cannot be empty", MsgBoxStyle.Critical)
                If TxtMajName.Enabled And TxtMajName.Visible Then TxtMajName.Focus()
                Return False
            End If

            Sql = "Select Dis_Code"
            Sql &= ", Dis_Id"
            Sql &= ", Dis_Name"
            Sql &= " from Mast_Discount"
            Sql &= " where (Dis_Id = '" & Replace(TxtMajId.Text, "'", "''") & "' or Dis_Name = '" & Replace(TxtMajName.Text, "'", "''") & "')"
            Sql &= " and Dis_Code <> " & Val(TxtMajCode.Text)

            Con.Remove_DataTable("ValidateDiscount", False)
            Con.Fill_DataSet(Sql, "ValidateDiscount", False)
            Temp_DataView = New DataView(Con.Con_DataSet.Tables("ValidateDiscount"), "", "Dis_Id", DataViewRowState.CurrentRows)
            If Temp_DataView.Count > 0 Then
                If UCase(Temp_DataView.Item(0)("Dis_Id").ToString) = UCase(TxtMajId.Text) Then
                    MsgBox("Stewrd ID already found with" & vbCrLf & "Discount Name :" & UCase(Temp_DataView.Item(0)("Dis_Name").ToString), MsgBoxStyle.Critical)
                    Return False
                ElseIf UCase(Temp_DataView.Item(0)("Dis_Name").ToString) = UCase(TxtMajName.Text) Then
                    MsgBox("Discount Name already found with" & vbCrLf & "Discount Id :" & UCase(Temp_DataView.Item(0)("Dis_Id").ToString), MsgBoxStyle.Critical)
                    Return False
                End If
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Validateall_DiscountMast", ex, "", MsgBoxStyle.Critical)
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Tables are keyed by Table_No and checked only on Table_Id, so no name is involved.
    ''' </summary>
    Public Function Validateall_TableMast() As Boolean
        Try
            ' Here the ID is required for new and existing records alike, because no ID is
            ' generated for tables.
            If TxtMajId.Text = String.Empty Then
                MsgBox("Table ID cannot be empty", MsgBoxStyle.Critical)
                If TxtMajId.Enabled And TxtMajId.Visible Then TxtMajId.Focus()
                Return False
            End If

            Sql = "Select Table_No"
            Sql &= ", Table_Id"
            Sql &= " from Mast_Table"
            Sql &= " where (Table_Id = '" & Replace(TxtMajId.Text, "'", "''") & "')"
            Sql &= " and Table_No <> " & Val(TxtMajCode.Text)

            Con.Remove_DataTable("ValidateTable", False)
            Con.Fill_DataSet(Sql, "ValidateTable", False)
            Temp_DataView = New DataView(Con.Con_DataSet.Tables("ValidateTable"), "", "Table_Id", DataViewRowState.CurrentRows)
            If Temp_DataView.Count > 0 Then
                ' Reports the stored ID as it is held in the database, which may differ in case
                ' from the typed one.
                If UCase(Temp_DataView.Item(0)("Table_Id").ToString) = UCase(TxtMajId.Text) Then
                    MsgBox("Table ID already found with" & vbCrLf & "Table ID :" & UCase(Temp_DataView.Item(0)("Table_Id").ToString), MsgBoxStyle.Critical)
                    Return False
                End If
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Validateall_TableMast", ex, "", MsgBoxStyle.Critical)
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Applies the same ID and name rules to Mast_Kitchen_Notes, using the Kn_ columns.
    ''' </summary>
    Public Function Validateall_KitchenNoteMast() As Boolean
        Try
            If Val(TxtMajCode.Text) <> 0 And TxtMajId.Text = String.Empty Then
                MsgBox("Kitchen Note ID cannot be empty", MsgBoxStyle.Critical)
                If TxtMajId.Enabled And TxtMajId.Visible Then TxtMajId.Focus()
                Return False
            End If

            If TxtMajName.Text = String.Empty Then
                MsgBox("Kitchen Note Name cannot be empty", MsgBoxStyle.Critical)
                If TxtMajName.Enabled And TxtMajName.Visible Then TxtMajName.Focus()
                Return False
            End If

            Sql = "Select Kn_Code"
            Sql &= ", Kn_Id"
            Sql &= ", Kn_Name"
            Sql &= " from Mast_Kitchen_Notes"
            Sql &= " where (Kn_Id = '" & Replace(TxtMajId.Text, "'", "''") & "' or Kn_Name = '" & Replace(TxtMajName.Text, "'", "''") & "')"
            Sql &= " and Kn_Code <> " & Val(TxtMajCode.Text)

            Con.Remove_DataTable("ValidateKitchenNote", False)
            Con.Fill_DataSet(Sql, "ValidateKitchenNote", False)
            Temp_DataView = New DataView(Con.Con_DataSet.Tables("ValidateKitchenNote"), "", "Kn_Id", DataViewRowState.CurrentRows)
            If Temp_DataView.Count > 0 Then
                If UCase(Temp_DataView.Item(0)("Kn_Id").ToString) = UCase(TxtMajId.Text) Then
                    MsgBox("Kitchen Note ID already found with" & vbCrLf & "Kitchen Note Name :" & UCase(Temp_DataView.Item(0)("Kn_Name").ToString), MsgBoxStyle.Critical)
                    Return False
                ElseIf UCase(Temp_DataView.Item(0)("Kn_Name").ToString) = UCase(TxtMajName.Text) Then
                    MsgBox("Kitchen Note Name already found with" & vbCrLf & "Kitchen Note Id :" & UCase(Temp_DataView.Item(0)("Kn_Id").ToString), MsgBoxStyle.Critical)
                    Return False
                End If
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Validateall_KitchenNoteMast", ex, "", MsgBoxStyle.Critical)
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Uses the same Kn_ column names as the kitchen-note check, but queries Mast_Kitchen and fills
    ''' a separately named table.
    ''' </summary>
    Public Function Validateall_KitchenMast() As Boolean
        Try
            If Val(TxtMajCode.Text) <> 0 And TxtMajId.Text = String.Empty Then
                MsgBox("Kitchen ID cannot be empty", MsgBoxStyle.Critical)
                If TxtMajId.Enabled And TxtMajId.Visible Then TxtMajId.Focus()
                Return False
            End If

            If TxtMajName.Text = String.Empty Then
                MsgBox("Kitchen Name cannot be empty", MsgBoxStyle.Critical)
                If TxtMajName.Enabled And TxtMajName.Visible Then TxtMajName.Focus()
                Return False
            End If


            Sql = "Select Kn_Code"
            Sql &= ", Kn_Id"
            Sql &= ", Kn_Name"
            Sql &= " from Mast_Kitchen"
            Sql &= " where (Kn_Id = '" & Replace(TxtMajId.Text, "'", "''") & "' or Kn_Name = '" & Replace(TxtMajName.Text, "'", "''") & "')"
            Sql &= " and Kn_Code <> " & Val(TxtMajCode.Text)

            Con.Remove_DataTable("ValidateKitchen", False)
            Con.Fill_DataSet(Sql, "ValidateKitchen", False)
            Temp_DataView = New DataView(Con.Con_DataSet.Tables("ValidateKitchen"), "", "Kn_Id", DataViewRowState.CurrentRows)
            If Temp_DataView.Count > 0 Then
                If UCase(Temp_DataView.Item(0)("Kn_Id").ToString) = UCase(TxtMajId.Text) Then
                    MsgBox("Kitchen ID already found with" & vbCrLf & "Kitchen Name :" & UCase(Temp_DataView.Item(0)("Kn_Name").ToString), MsgBoxStyle.Critical)
                    Return False
                ElseIf UCase(Temp_DataView.Item(0)("Kn_Name").ToString) = UCase(TxtMajName.Text) Then
                    MsgBox("Kitchen Name already found with" & vbCrLf & "Kitchen Id :" & UCase(Temp_DataView.Item(0)("Kn_Id").ToString), MsgBoxStyle.Critical)
                    Return False
                End If
            End If

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Validateall_KitchenMast", ex, "", MsgBoxStyle.Critical)
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Validation runs before the Try block, so a rejected form never opens a connection or a
    ''' transaction.
    ''' </summary>
    Private Function UpdateData_Major() As Boolean

        If Not Validateall_CatMajorMast() Then Return False

        Try
            Dim Ref_Number As Long
            Dim Temp_Status As Integer = 0

            ' Stored as 1 when the box is checked and 0 when it is not.
            If ChkMajStatus.Checked Then Temp_Status = 1

            Con.Open()
            ' The counter update and the insert share this transaction, so a failure rolls both
            ' back together.
            Con.BeginTransaction()

            ' An empty ActionType selects the insert path. Any other value updates the row whose
            ' code is in TxtMajCode.
            If ActionType = "" Then
                ' This no-op update writes to the counter row inside the transaction, so a
                ' concurrent save of the same type waits here until this one commits. It therefore
                ' cannot read the same number.
                Con.Execute("Update Ref_Number set ref_number = ref_number where Ref_Type = 'CatMajor Master'")
                ' A NULL counter yields 0 + 1 = 1. Otherwise the next number is the stored value
                ' plus one, such as 40 becoming 41.
                Ref_Number = CLng(Con.GetValue("Select isnull(ref_number, 0) + 1 from Ref_Number where Ref_Type = 'CatMajor Master'"))
                ' The new code is written back to the form, so the insert below and the caller
                ' both see it.
                TxtMajCode.Text = CStr(Val(Ref_Number))

                ' A blank ID defaults to "M" followed by the number, such as "M41".
                If TxtMajId.Text = "" Then TxtMajId.Text = "M" & Val(Ref_Number)

                Sql = "Insert into Mast_Category_Major "
                Sql &= " (Maj_Code, Maj_Id, Maj_Name, Maj_Order, Maj_Status, Ts)"
                Sql &= " values "
                Sql &= "(" & Val(TxtMajCode.Text)
                Sql &= ", '" & Replace(TxtMajId.Text, "'", "''") & "'"
                Sql &= ", '" & Replace(TxtMajName.Text, "'", "''") & "'"
                Sql &= ", " & Val(TxtMajOrder.Text)
                Sql &= ", " & Temp_Status
                Sql &= ", getdate()"
                Sql &= ")"

                Con.Execute(Sql)

                ' Stores the number just used, so the next insert reads one higher.
                Con.Execute("Update Ref_Number set ref_number = " & Val(Ref_Number) & " where Ref_Type = 'CatMajor Master'")

            Else

                ' Maj_Code itself is never changed. Val turns a non-numeric order into 0.
                Sql = "Update Mast_Category_Major set"
                Sql &= " Maj_Id = '" & Replace(TxtMajId.Text, "'", "''") & "'"
                Sql &= ", Maj_Name = '" & Replace(TxtMajName.Text, "'", "''") & "'"
                Sql &= ", Maj_Order = " & Val(TxtMajOrder.Text)
                Sql &= ", Maj_Status = " & Temp_Status
                Sql &= ", Ts = Getdate()"
                Sql &= " where Maj_Code = " & Val(TxtMajCode.Text)

                Con.Execute(Sql)

            End If

            ' Reaching the commit means every statement succeeded, and the function then returns
            ' True.
            Con.CommitTransaction()

        Catch ex As Exception
            ' Undoes both the counter update and the insert, or the update, before the error is
            ' shown.
            Con.RollBack()
            Con.Close()
            ShowErrorMsg(Me.Name, "UpdateData_Major", ex, "", MsgBoxStyle.Critical)
            Return False
        Finally
            Con.Close()
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Mirrors UpdateData_Major for Mast_Category_Minor, using the 'CatMinor Master' counter and no
    ''' order column.
    ''' </summary>
    Private Function UpdateData_Minor() As Boolean

        If Not Validateall_CatMinorMast() Then Return False

        Try
            Dim Ref_Number As Long
            Dim Temp_Status As Integer = 0

            ' The status comes from the same ChkMajStatus box that the major save reads.
            If ChkMajStatus.Checked Then Temp_Status = 1

            Con.Open()
            Con.BeginTransaction()

            If ActionType = "" Then
                Con.Execute("Update Ref_Number set ref_number = ref_number where Ref_Type = 'CatMinor Master'")
                Ref_Number = CLng(Con.GetValue("Select isnull(ref_number, 0) + 1 from Ref_Number where Ref_Type = 'CatMinor Master'"))
                TxtMajCode.Text = CStr(Val(Ref_Number))

                ' A blank ID defaults to "N" followed by the counter number, such as "N7".
                If TxtMajId.Text = "" Then TxtMajId.Text = "N" & Val(Ref_Number)

                Sql = "Insert into Mast_Category_Minor "
                Sql &= " (Min_Code, Min_Id, Min_Name, Min_Status, Ts)"
                Sql &= " values "
                Sql &= "(" & Val(TxtMajCode.Text)
                Sql &= ", '" & Replace(TxtMajId.Text, "'", "''") & "'"
                Sql &= ", '" & Replace(TxtMajName.Text, "'", "''") & "'"
                Sql &= ", " & Temp_Status
                Sql &= ", getdate()"
                Sql &= ")"

                Con.Execute(Sql)

                Con.Execute("Update Ref_Number set ref_number = " & Val(Ref_Number) & " where Ref_Type = 'CatMinor Master'")
            Else

                ' Only the ID, name, status and timestamp change. The row is found by Min_Code
                ' taken from TxtMajCode.
                Sql = "Update Mast_Category_Minor set"
                Sql &= " Min_Id = '" & Replace(TxtMajId.Text, "'", "''") & "'"
                Sql &= ", Min_Name = '" & Replace(TxtMajName.Text, "'", "''") & "'"
                Sql &= ", Min_Status = " & Temp_Status
                Sql &= ", Ts = Getdate()"
                Sql &= " where Min_Code = " & Val(TxtMajCode.Text)


                Con.Execute(Sql)

            End If

            Con.CommitTransaction()

        Catch ex As Exception
            Con.RollBack()
            Con.Close()
            ShowErrorMsg(Me.Name, "UpdateData_Minor", ex, "", MsgBoxStyle.Critical)
            Return False
        Finally
            Con.Close()
        End Try

        Return True
    End Function

End Class
