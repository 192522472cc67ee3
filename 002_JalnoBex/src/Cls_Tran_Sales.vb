''' <summary>
''' The rows a restaurant ticket (KOT) writes: Tran_Ticket_Head, Tran_Ticket_Dtl and their notes.
''' Each insert takes the row's columns and values and returns "" on success or the error text, as
''' the back office's Cls_Tran_* inserts do.
''' </summary>
Public Class Cls_Tran_Sales

    ''' <summary>Inserts one row of Table_Name (column, value pairs, values as parameters), with a Ts of now where the table has one.</summary>
    Public Function Insert_Row(ByVal Con_Tran As ZendeNo.ClsConnection, ByVal Table_Name As String, ByVal Values As Dictionary(Of String, Object), _
                               Optional ByVal With_Ts As Boolean = True) As String
        Try
            Dim Params As String = String.Join(", ", Enumerable.Range(0, Values.Count).Select(Function(i) "@P" & i))
            Con_Tran.Execute_Params("Insert into " & Table_Name & " (" & String.Join(", ", Values.Keys) & If(With_Ts, ", TS", "") & ") values (" & Params & If(With_Ts, ", getdate())", ")"), Values.Values.ToArray)
        Catch ex As Exception
            Return ex.Message
        End Try
        Return ""
    End Function

End Class
