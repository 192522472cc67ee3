''' <summary>
''' Pulls rows that changed in a database table since the newest "ts" value held in a DataSet table,
''' and merges them into that table by primary key. Sync_DTvsDB opens the shared connection, finds
''' the latest ts by sorting a DataView descending, builds the column list from the DataTable,
''' queries newer rows, then updates or adds rows field by field. Tmp_Dv is module-level and keeps
''' its view after the call. Errors go to ShowErrorMsg, and Finally always closes the connection.
''' </summary>
Module ModGroupbyDatatable
    Dim Tmp_Dv As DataView
    Public Sub Sync_DTvsDB(ByVal Table_Name As String, ByVal DatabaseTable_Name As String, ByVal Table_PK As String, Optional ByVal BackThread As Object = Nothing)
        Dim i As Integer
        Dim DRead As SqlClient.SqlDataReader
        Dim TempDT As DataTable
        Dim strLastTS As String
        Con.Open()
        Try

            TempDT = Con_DataSet.Tables(Table_Name)
            Tmp_Dv = New DataView(TempDT, "", "ts desc", DataViewRowState.CurrentRows)
            ' The table must hold at least one row; if it is empty, Item(0) throws and the Catch
            ' reports it.
            strLastTS = Tmp_Dv.Item(0).Item("ts").ToString
            Dim DR As DataRow
            Dim strFldName As String = ""
            For i = 0 To TempDT.Columns.Count - 1
                If Trim(strFldName) <> String.Empty Then strFldName += ","
                strFldName += TempDT.Columns(i).ColumnName
            Next
            ' Asks only for the DataTable's own columns, in rows whose ts is later than the newest
            ' held ts text with ".999" appended.
            DRead = Con.GetRow("Select " & strFldName & " from " & DatabaseTable_Name & " where ts > '" & strLastTS & ".999'")
            Dim allItems As Array
            If DRead.HasRows = True Then
                i = 0
                While DRead.Read
                    ' Find needs the table's PrimaryKey set; Val turns the key text into a number,
                    ' giving 0 for non-numeric text.
                    DR = TempDT.Rows.Find(Val(DRead.Item(Table_PK).ToString))
                    Dim isNewRow As Boolean = DR Is Nothing
                    If isNewRow Then DR = TempDT.NewRow()
                    If Not isNewRow Then DR.BeginEdit()
                    allItems = Split(strFldName, ",")
                    For j As Integer = 0 To allItems.Length - 1
                        ' Values are compared and copied as text (nulls stay null), so only
                        ' columns whose text differs are written.
                        If DR(allItems(j)).ToString <> DRead.Item(allItems(j)).ToString Then
                            If IsDBNull(DRead.Item(allItems(j))) Then
                                DR(allItems(j)) = DBNull.Value
                            Else
                                DR(allItems(j)) = DRead.Item(allItems(j)).ToString
                            End If
                        End If
                    Next
                    If isNewRow Then
                        TempDT.Rows.Add(DR)
                    Else
                        DR.EndEdit()
                    End If
                    ' Reports a running count of rows read, starting at 0, not a percentage.
                    If BackThread Is Nothing = False Then BackThread.ReportProgress(i)
                    i += 1
                End While
            End If
            DRead.Close()
        Catch ex As Exception
            ShowErrorMsg("ModGroupbyDatatable", "Sync_DTvsDB", ex, "", MsgBoxStyle.Critical)
        Finally
            Con.Close()
        End Try
    End Sub

End Module
