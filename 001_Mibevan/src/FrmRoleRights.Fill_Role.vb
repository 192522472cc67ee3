' Loads active roles from Mast_Role into the shared dataset table Role_Rights_Mast, sorted by
' name, and shows them either in CmbRole or in a passed-in combo cell. The CmbRole path copies
' rows into ItemData entries and then drops the table, while the cell path binds the view
' directly, so the table stays loaded.
Partial Public Class FrmRoleRights
    Inherits System.Windows.Forms.Form

#Region "Fill Role Combo"

    Private Sub Fill_Role(Optional ByVal Fill_By_ComboCell As Object = Nothing)
        Dim Dv_Type As New DataView

        Try
            Sql = "Select Role_Code, Role_Name"
            Sql &= " From Mast_Role"
            Sql &= " Where Role_Status = 1"

            ' Clears any earlier copy so the table holds only this query's rows.
            Con.Remove_DataTable("Role_Rights_Mast")
            Con.Fill_DataSet(Sql, "Role_Rights_Mast")
            Dv_Type = New DataView(Con_DataSet.Tables("Role_Rights_Mast"), "", "Role_Name", DataViewRowState.CurrentRows)

            If Fill_By_ComboCell Is Nothing Then
                Dim j As Integer
                Dim txt As String
                With CmbRole
                    txt = .Text
                    .Items.Clear()

                    For j = 0 To Dv_Type.Count - 1
                        .Items.Add(New ItemData(Dv_Type(j).Item("Role_Name").ToString, Dv_Type(j).Item("Role_Code").ToString))
                    Next

                    ' Restores the text shown before the list was cleared; if that text was blank,
                    ' the first role is selected.
                    If txt.Trim <> "" Then .Text = txt

                    If .Text = String.Empty Then
                        If .Items.Count > 0 Then
                            .SelectedIndex = 0
                        End If
                    End If
                End With
                Con.Remove_DataTable("Role_Rights_Mast")
                Dv_Type.Dispose()
            Else
                With Fill_By_ComboCell
                    .DataSource = Dv_Type
                    .DisplayMember = "Role_Name"
                    .ValueMember = "Role_Code"
                End With
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Role", ex)
        Finally
            ' Only the CmbRole path frees the table, since a bound cell still reads from it.
            If Fill_By_ComboCell Is Nothing Then
                Con.Remove_DataTable("Role_Rights_Mast")
                Dv_Type.Dispose()
            End If
        End Try
    End Sub
#End Region

End Class
