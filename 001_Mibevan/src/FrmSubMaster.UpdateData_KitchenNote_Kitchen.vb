' Saves kitchen-note and kitchen master records, inserting a new row with a code drawn from a
' per-type counter in Ref_Number or updating the row matching the shown code. Both save functions
' run the same sequence: validate, open Con, begin a transaction, branch on ActionType, then
' commit. On any exception they roll back, report the error and return False. The form's text
' boxes, status check box and printer combo feed the SQL, and the shared Sql and ActionType fields
' carry state between calls.
Partial Public Class FrmSubMaster
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Numbers each master screen the form can show, from 1 to 10.
    ''' </summary>
    Public Enum Screen_Type
        Major_Cat = 1
        Minor_Cat = 2
        Inter_Cat = 3
        Area = 4
        Steward = 5
        DeliveryBoy = 6
        Discount = 7
        Table = 8
        Kitchen_Notes = 9
        Kitchen = 10
    End Enum

#Region "Update Kichen Notes Master Table...!"

    ''' <summary>
    ''' Returns True only after the transaction commits, and False when validation or any database
    ''' step fails.
    ''' </summary>
    Private Function UpdateData_KitchenNote() As Boolean
        If Validateall_KitchenNoteMast() = False Then Return False

        Try
            With Con
                .Open()

                .BeginTransaction()

                ' An empty ActionType means a new record, and any other value updates an existing
                ' one.
                If ActionType = "" Then

                    ' This update changes no value, but it writes to the counter row inside the
                    ' open transaction. Another save of the same type then waits until this one
                    ' commits instead of reading the same next number.
                    Con.Execute("Update Ref_Number set ref_number = ref_number where Ref_Type = '" & "KitchenNote Master" & "'")
                    ' A null counter yields code 1, and a counter of 41 yields 42.
                    Dim Code As Long = Con.GetValue("Select isnull(ref_number, 0) + 1 from Ref_Number where Ref_Type = '" & "KitchenNote Master" & "'")

                    TxtMajCode.Text = Val(Code)
                    ' A blank Id defaults to "KN" plus the code, so code 42 gives "KN42". An Id
                    ' the user typed is kept.
                    If TxtMajId.Text = "" Then TxtMajId.Text = "KN" & Val(Code)

                    Sql = "Insert into Mast_Kitchen_Notes "
                    Sql += " (Kn_Code, Kn_Id, Kn_Name, Kn_Status, Ts)"
                    Sql += " values "
                    Sql += "(" & Val(TxtMajCode.Text)
                    Sql += ", '" & Replace(TxtMajId.Text, "'", "''") & "'"
                    Sql += ", '" & Replace(TxtMajName.Text, "'", "''") & "'"
                    ' VB concatenation writes the CheckState's numeric value: 0 for unchecked, 1
                    ' for checked.
                    Sql += ", " & ChkMajStatus.CheckState
                    Sql += ", getdate()"
                    Sql += ")"
                    Con.Execute(Sql)

                    ' Stores the code just used, so the next insert for this type gets that code
                    ' plus one.
                    Con.Execute("Update Ref_Number set ref_number = " & Val(TxtMajCode.Text) & " where Ref_Type = '" & "KitchenNote Master" & "'")
                Else
                    Sql = "Update Mast_Kitchen_Notes set"
                    Sql += " Kn_Id = '" & Replace(TxtMajId.Text, "'", "''") & "'"
                    Sql += ", Kn_Name = '" & Replace(TxtMajName.Text, "'", "''") & "'"
                    Sql += ", Kn_Status = " & ChkMajStatus.CheckState
                    Sql += ", Ts = Getdate()"
                    ' The row is found by its code, and the code itself is never changed on
                    ' update.
                    Sql += " where Kn_Code = " & Val(TxtMajCode.Text)
                    Con.Execute(Sql)
                End If

                Con.CommitTransaction()
            End With
        Catch ex As Exception
            Con.RollBack()
            Con.Close()
            Call ShowErrorMsg(Me.Name, "UpdateData_KitchenNote", ex, "", MsgBoxStyle.Critical)
            Return False
        Finally
            Con.Close()
        End Try

        Return True

    End Function

#End Region

#Region "Update Kichen Master Table....!"

    ''' <summary>
    ''' Follows the same steps as the kitchen-note save but uses its own counter row and also stores
    ''' the selected printer.
    ''' </summary>
    Private Function UpdateData_Kitchen() As Boolean
        If Validateall_KitchenMast() = False Then Return False

        Try
            With Con
                .Open()

                .BeginTransaction()

                If ActionType = "" Then

                    Con.Execute("Update Ref_Number set ref_number = ref_number where Ref_Type = '" & "Kitchen Master" & "'")
                    Dim Code As Long = Con.GetValue("Select isnull(ref_number, 0) + 1 from Ref_Number where Ref_Type = '" & "Kitchen Master" & "'")

                    TxtMajCode.Text = Val(Code)
                    ' Kitchen Ids also default to the "KN" prefix plus the code.
                    If TxtMajId.Text = "" Then TxtMajId.Text = "KN" & Val(Code)

                    Sql = "Insert into Mast_Kitchen "
                    Sql += " (Kn_Code, Kn_Id, Kn_Name, Kn_Printer_Name, Kn_Status, Ts)"
                    Sql += " values "
                    Sql += "(" & Val(TxtMajCode.Text)
                    Sql += ", '" & Replace(TxtMajId.Text, "'", "''") & "'"
                    Sql += ", '" & Replace(TxtMajName.Text, "'", "''") & "'"
                    Sql += ", '" & Replace(CStr(Cmbprinter.SelectedItem), "'", "''") & "'"
                    Sql += ", " & ChkMajStatus.CheckState
                    Sql += ", getdate()"
                    Sql += ")"
                    Con.Execute(Sql)

                    Con.Execute("Update Ref_Number set ref_number = " & Val(TxtMajCode.Text) & " where Ref_Type = '" & "Kitchen Master" & "'")
                Else
                    Sql = "Update Mast_Kitchen set"
                    Sql += " Kn_Id = '" & Replace(TxtMajId.Text, "'", "''") & "'"
                    Sql += ", Kn_Name = '" & Replace(TxtMajName.Text, "'", "''") & "'"
                    Sql += ", Kn_Printer_Name = '" & Replace(CStr(Cmbprinter.SelectedItem), "'", "''") & "'"
                    Sql += ", Kn_Status = " & ChkMajStatus.CheckState
                    Sql += ", Ts = Getdate()"
                    Sql += " where Kn_Code = " & Val(TxtMajCode.Text)
                    Con.Execute(Sql)
                End If

                Con.CommitTransaction()
            End With
        Catch ex As Exception
            ' Reached when any step inside the transaction throws, so neither the counter change
            ' nor the row write is committed.
            Con.RollBack()
            Con.Close()
            Call ShowErrorMsg(Me.Name, "UpdateData_Kitchen", ex, "", MsgBoxStyle.Critical)
            Return False
        Finally
            Con.Close()
        End Try

        Return True

    End Function

#End Region

End Class
