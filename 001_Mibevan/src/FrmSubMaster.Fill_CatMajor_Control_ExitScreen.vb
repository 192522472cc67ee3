' Loads the current row of a lookup grid into the entry fields and puts the screen into edit mode.
' It also closes the screen after an optional yes/no prompt. The grid must carry columns named
' Maj_Code, Maj_Id, Maj_Name, Maj_Order and Maj_Status, because cells are found by those names.
Partial Public Class FrmSubMaster

#Region "Major category"
    ''' <summary>
    ''' Puts the major category picked in the lookup grid into the entry fields, for editing.
    ''' </summary>
    Private Sub Fill_CatMajor_Control(ByVal sender As Object)
        Try
            With sender
                ' An empty grid or no current row leaves both the fields and ActionType unchanged.
                If .RowCount = 0 OrElse .CurrentRow Is Nothing Then Exit Sub
                ActionType = "Edit"
                ' Appending "" turns a null cell into an empty string, so Val gives 0 instead of
                ' failing.
                TxtMajCode.Text = Val(.Item(.Columns("Maj_Code").Index, .CurrentRow.Index).Value & "")
                TxtMajId.Text = .Item(.Columns("Maj_Id").Index, .CurrentRow.Index).Value & ""
                TxtMajName.Text = .Item(.Columns("Maj_Name").Index, .CurrentRow.Index).Value & ""
                TxtMajOrder.Text = Val(.Item(.Columns("Maj_Order").Index, .CurrentRow.Index).Value & "")
                ' Any nonzero status ticks the box; a blank cell gives 0 and leaves it unticked.
                ChkMajStatus.Checked = Not (Val(.Item(.Columns("Maj_Status").Index, .CurrentRow.Index).Value & "") = 0)
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_CatMajor_Control", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

    Private Sub ExitScreen(Optional ByVal Confirmed As Boolean = False)
        If Confirmed = False Then
            ' Passing Confirmed as True skips this prompt and closes at once.
            If Bp_Confirm("Do you want to exit ?", "Exit Screen", MessageBoxIcon.Question, 2, "&Yes", "&No") = MsgBoxResult.No Then Exit Sub
        End If
        Me.Close()
    End Sub

End Class
