''' <summary>
''' The shape of the multi-edit screens (FrmItemCategory, FrmDisplayOrder): every row of one table
''' in a grid, its name read-only and a few columns typed (or picked from a list) in place; Save
''' writes the rows changed.
''' </summary>
Public Class FrmGridEditBase

#Region "Declarations"
    ''' <summary>
    ''' One editable column. A non-empty List_Sql turns it into a drop-down that stores the list's
    ''' first column and shows its second.
    ''' </summary>
    Protected Class Edit_Column
        Public Column As String
        Public Caption As String
        Public List_Sql As String
    End Class

    Protected Edit_Title As String = ""
    Protected Edit_Table As String = ""
    Protected Edit_Key_Column As String = ""
    Protected Edit_Name_Column As String = ""
    ''' <summary>A fixed condition of this screen's rows (no typed values), e.g. the variant type.</summary>
    Protected Edit_Where As String = ""
    Protected Edit_Order As String = ""
    Protected Edit_Columns As New List(Of Edit_Column)
    ''' <summary>
    ''' The grid's bound table. Its row states decide what UpdateData writes, so AcceptChanges
    ''' resets them after each load and each save.
    ''' </summary>
    Protected Edit_Dt As DataTable
#End Region

#Region "Screen set-up"
    Protected Sub Set_Edit(ByVal Title As String, ByVal Table As String, ByVal Key_Column As String, ByVal Name_Column As String,
                           Optional ByVal Where As String = "", Optional ByVal Order As String = "")
        Edit_Title = Title : Edit_Table = Table : Edit_Key_Column = Key_Column : Edit_Name_Column = Name_Column
        ' With no order given, rows are sorted by the name column.
        Edit_Where = Where : Edit_Order = If(Order = "", Name_Column, Order)
        ' Clearing the list lets Set_Mode run again on a reload without adding each column twice.
        Edit_Columns.Clear()
    End Sub

    Protected Sub Add_Column(ByVal Column As String, ByVal Caption As String, Optional ByVal List_Sql As String = "")
        Edit_Columns.Add(New Edit_Column With {.Column = Column, .Caption = Caption, .List_Sql = List_Sql})
    End Sub

    ''' <summary>
    ''' Each screen calls Set_Edit and then Add_Column here, and Init_Screen runs it first on every
    ''' load.
    ''' </summary>
    Protected Overridable Sub Set_Mode()
    End Sub

    ''' <summary>Lists the rows of the current mode with their editable columns.</summary>
    Public Sub Init_Screen()
        Try
            Set_Mode()
            LblHead.Text = "  " & Edit_Title
            Me.Text = Edit_Title
            Dim Tbl As String = "Edit_" & Me.Name
            ' The key is always selected because UpdateData finds each row by it. The table and
            ' column names go into the SQL as text, not as parameters.
            Sql = "Select " & Edit_Key_Column & ", " & Edit_Name_Column
            For Each Col As Edit_Column In Edit_Columns
                Sql &= ", " & Col.Column
            Next
            Sql &= " from " & Edit_Table
            If Edit_Where <> "" Then Sql &= " where " & Edit_Where
            Sql &= " order by " & Edit_Order
            ' The old table is removed first, so each load starts from a fresh table of that name.
            Con.Remove_DataTable(Tbl, False)
            Con.Fill_DataSet(Sql, Tbl, False)
            Edit_Dt = Con.Con_DataSet.Tables(Tbl)
            ' After this every row is Unchanged, so only edits made in the grid afterwards count
            ' as Modified.
            Edit_Dt.AcceptChanges()
            DgvEdit.Columns.Clear()
            ' Only the columns added below are shown: code and name read-only, then one column for
            ' each Edit_Column in order.
            DgvEdit.AutoGenerateColumns = False
            DgvEdit.Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = Edit_Key_Column, .Name = Edit_Key_Column, .HeaderText = "Code", .ReadOnly = True, .Width = 70})
            DgvEdit.Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = Edit_Name_Column, .Name = Edit_Name_Column, .HeaderText = "Name", .ReadOnly = True, .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill})
            For Each Col As Edit_Column In Edit_Columns
                If Col.List_Sql <> "" Then
                    Con.Remove_DataTable(Tbl & Col.Column, False)
                    Con.Fill_DataSet(Col.List_Sql, Tbl & Col.Column, False)
                    Dim Lst As DataTable = Con.Con_DataSet.Tables(Tbl & Col.Column)
                    ' A stored value missing from the list raises DataError, which
                    ' DgvEdit_DataError silences.
                    DgvEdit.Columns.Add(New DataGridViewComboBoxColumn With {.DataPropertyName = Col.Column, .Name = Col.Column, .HeaderText = Col.Caption, .Width = 180,
                                        .DataSource = Lst, .ValueMember = Lst.Columns(0).ColumnName, .DisplayMember = Lst.Columns(1).ColumnName})
                Else
                    DgvEdit.Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = Col.Column, .Name = Col.Column, .HeaderText = Col.Caption, .Width = 180})
                End If
            Next
            ' The table is bound last, after every column exists.
            DgvEdit.DataSource = Edit_Dt
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Init_Screen", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

#Region "Save"
    ''' <summary>Writes the edited columns of every changed row, in one transaction.</summary>
    Public Function UpdateData() As Boolean
        Try
            ' Both end-edit calls push a cell still being typed into Edit_Dt. Without them the
            ' last typed value is lost and its row may not count as Modified.
            DgvEdit.EndEdit()
            Me.BindingContext(Edit_Dt).EndCurrentEdit()
            Dim Sets As New List(Of String)
            ' The key is @P0 and the columns follow in list order. With columns A and B this gives
            ' "A = @P1, B = @P2 ... where Key = @P0", and Values is built in the same order.
            For i As Integer = 0 To Edit_Columns.Count - 1
                Sets.Add(Edit_Columns(i).Column & " = @P" & (i + 1))
            Next
            Con.Open()
            Con.BeginTransaction()
            For Each Row As DataRow In Edit_Dt.Rows
                ' Unchanged, added and deleted rows are all skipped.
                If Row.RowState <> DataRowState.Modified Then Continue For
                Dim Values As New List(Of Object) From {Row(Edit_Key_Column)}
                For Each Col As Edit_Column In Edit_Columns
                    Values.Add(Row(Col.Column))
                Next
                ' Every editable column of the row is written, not just the cells that changed.
                Con.Execute_Params("Update " & Edit_Table & " set " & String.Join(", ", Sets) & " where " & Edit_Key_Column & " = @P0", Values.ToArray)
            Next
            Con.CommitTransaction()
            ' This comes after the commit so a second save does not rewrite the same rows. A
            ' failed save skips it, so its edits stay Modified for another try.
            Edit_Dt.AcceptChanges()
        Catch ex As Exception
            ' Rolling back drops every update already run in this save.
            Con.RollBack()
            Con.Close()
            ShowErrorMsg(Me.Name, "UpdateData", ex, "", MsgBoxStyle.Critical)
            Return False
        Finally
            Con.Close()
        End Try
        Return True
    End Function
#End Region

#Region "Events"
    Private Sub FrmGridEditBase_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Init_Screen()
    End Sub

    Private Sub Obj_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnSave.Click, BtnExit.Click
        If sender Is BtnSave Then
            ' The confirmation shows only when the save succeeds, and UpdateData reports its own
            ' errors.
            If UpdateData() Then Bp_Confirm(Edit_Title & " saved", Edit_Title, MessageBoxIcon.Information)
        Else
            Me.Close()
        End If
    End Sub

    Private Sub DgvEdit_DataError(ByVal sender As Object, ByVal e As DataGridViewDataErrorEventArgs) Handles DgvEdit.DataError
        ' This silences the grid's error dialog for a cell value it can't show, such as a code
        ' that is not in its drop-down list.
        e.ThrowException = False
    End Sub

    Private Sub FrmGridEditBase_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F2 Then BtnSave.PerformClick()
        If e.KeyCode = Keys.Escape Then BtnExit.PerformClick()
    End Sub
#End Region

End Class
