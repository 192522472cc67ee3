' Loads the users of the role chosen in CmbRole into the Bp_Menu grid, and writes one edited grid
' cell back to Mast_User. Fill_User queries Mast_User, sorts the rows by User_ID through a
' DataView and fills one grid row per user. Update_User then builds an UPDATE for only the column
' holding the current cell, plus a timestamp, keyed by that row's User_Code. The FlexMu_*
' variables are the grid column keys both methods share. Errors in either method go to Bp_Confirm
' and end the method.
Partial Public Class FrmRoleRights
    Inherits System.Windows.Forms.Form

    Dim FlexMu_Sno, FlexMu_User_Code, FlexMu_User_ID As Object

    Sub Fill_User()
        Dim dv As New DataView
        Try
            Sql = "Select * from Mast_User"

            ' The role filter is the selected combo item's itemdata_id, and Val turns a
            ' non-numeric id into 0.
            Sql &= " Where User_Role_Code = " & Val(CmbRole.Items(CmbRole.SelectedIndex).itemdata_id)
            ' Removing the old table before filling keeps rows from an earlier role out of the
            ' view.
            Con.Remove_DataTable("User_Manger_Mast", False)
            Con.Fill_DataSet(Sql, "User_Manger_Mast", False)
            ' Sorting by User_ID makes grid order follow user IDs, not table order.
            dv = New DataView(Con_DataSet.Tables("User_Manger_Mast"), "", "User_ID", DataViewRowState.CurrentRows)
            With Bp_Menu
                .Clear_Rows(-1, "")

                ' With no users, the grid is cleared and disabled so nothing can be edited.
                If dv.Count = 0 Then
                    .ClearSelection()
                    .Enabled = False
                Else
                    .RowCount = dv.Count

                    For i As Integer = 0 To dv.Count - 1
                        ' Sno is the 1-based display position, so the third sorted user shows 3.
                        .Item(FlexMu_Sno, i).Value = i + 1

                        .Item(FlexMu_User_Code, i).Value = Val(dv(i)("User_Code").ToString)
                        .Item(FlexMu_User_ID, i).Value = dv(i)("User_Id").ToString
                        .Item(FlexMu_User_Name, i).Value = dv(i)("User_Name").ToString
                        ' CInt throws on an empty or non-numeric value, which lands in the Catch
                        ' and stops the fill.
                        .Item(FlexMu_Role_Code, i).Value = CInt(dv(i)("User_Role_Code").ToString)
                        .Item(FlexMu_CompCode, i).Value = CInt(dv(i)("User_Comp").ToString)
                        .Item(FlexMu_Allow_Admin, i).Value = Val(dv(i)("User_Admin").ToString)
                        .Item(FlexMu_Status, i).Value = Val(dv(i)("User_Status").ToString)
                    Next
                    If .RowCount > 0 Then
                        ' Placing the current cell on the first row gives Update_User a
                        ' CurrentCell to compare against.
                        .CurrentCell = .Item(.First_Column, 0)
                        .Focus()
                    End If
                End If
            End With
        Catch EX As Exception
            Bp_Confirm(EX.Message, "Fill_User", MessageBoxIcon.Error)
            Exit Sub
        End Try
    End Sub
    Private Sub Update_User(ByVal RowIndex As Integer)
        Dim Value As Integer
        Try
            With Bp_Menu
                Sql = "Update Mast_User set"
                ' Each If tests the current cell's column, so at most one field assignment joins
                ' the statement.
                If .CurrentCell.ColumnIndex = .Columns.Item(FlexMu_User_Name).Index Then
                    ' Doubling single quotes keeps a name such as O'Neil from ending the string
                    ' literal.
                    Sql &= " User_Name = '" & Replace(.Item(FlexMu_User_Name, RowIndex).Value & "", "'", "''") & "'"
                End If
                If .CurrentCell.ColumnIndex = .Columns.Item(FlexMu_Role_Code).Index Then
                    Sql &= " User_Role_Code = " & Val(.Item(FlexMu_Role_Code, RowIndex).Value)
                End If
                If .CurrentCell.ColumnIndex = .Columns.Item(FlexMu_CompCode).Index Then
                    Sql &= " User_Comp = " & Val(.Item(FlexMu_CompCode, RowIndex).Value)
                End If
                If .CurrentCell.ColumnIndex = .Columns.Item(FlexMu_Allow_Admin).Index Then
                    Value = 1
                    ' The checkbox is read from the current row and cell and stored as 1 when
                    ' checked, 0 otherwise.
                    If Not CBool(.Item(.CurrentCell.ColumnIndex, .CurrentRow.Index).Value) Then
                        Value = 0
                    End If
                    Sql &= " User_Admin = " & Val(Value)
                End If
                If .CurrentCell.ColumnIndex = .Columns.Item(FlexMu_Status).Index Then
                    Value = 1
                    If Not CBool(.Item(.CurrentCell.ColumnIndex, .CurrentRow.Index).Value) Then
                        Value = 0
                    End If
                    Sql &= " User_Status = " & Val(Value)
                End If
                ' Every update stamps Ts with the database server's time.
                Sql &= ", Ts = Getdate()"
                ' User_Code, loaded through Val in Fill_User, picks the row to change.
                Sql &= " where User_Code = " & Val(.Item(FlexMu_User_Code, RowIndex).Value)
                Con.Execute(Sql)
            End With
        Catch EX As Exception
            Bp_Confirm(EX.Message, "Update_User", MessageBoxIcon.Error)
            Exit Sub
        End Try
    End Sub
End Class
