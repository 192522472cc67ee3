''' <summary>
''' Groups the rows of a table into a new table of the data set, as a GROUP BY does: Cls_Print
''' builds its tax, tender and loyalty summaries with it. Field_List holds plain columns (grouped
''' by their value) and sum(), min(), max(), count(), avg(), first(), last() of a column, each
''' with an optional alias: "Bill_Vat_Perc, sum(Bill_Net_Amt) Bill_Net_Amt".
''' </summary>
Public Class Cls_GroupBy
    Private Prop_DataSet As DataSet

    Public Sub New(ByVal Target_DataSet As DataSet)
        Prop_DataSet = Target_DataSet
    End Sub

    ''' <summary>
    ''' Fills Table_Name with one row per value of the Group_By columns (comma separated) among the
    ''' rows of Source that pass Row_Filter, in Group_By order. Append_Rows adds to a table that is
    ''' already there instead of replacing it.
    ''' </summary>
    Public Sub SelectGroupByInto(ByVal Table_Name As String, ByVal Source As DataTable, ByVal Field_List As String,
                                 ByVal Row_Filter As String, ByVal Group_By As String, Optional ByVal Append_Rows As Boolean = False)
        Dim Funcs As New List(Of String), Cols As New List(Of String), Names As New List(Of String)
        For Each Field As String In Field_List.Split(","c)
            Dim Parts() As String = Field.Trim.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            If Parts.Length = 0 Then Continue For
            Dim Func As String = "", Col As String = Parts(0)
            If Col.Contains("(") Then
                Func = Col.Substring(0, Col.IndexOf("(")).Trim.ToLower
                Col = Col.Substring(Col.IndexOf("(") + 1).TrimEnd(")"c).Trim
            End If
            Funcs.Add(Func) : Cols.Add(Col) : Names.Add(If(Parts.Length > 1, Parts(Parts.Length - 1), Col))
        Next

        Dim Result As DataTable
        If Append_Rows And Prop_DataSet.Tables.Contains(Table_Name) Then
            Result = Prop_DataSet.Tables(Table_Name)
        Else
            If Prop_DataSet.Tables.Contains(Table_Name) Then Prop_DataSet.Tables.Remove(Table_Name)
            Result = New DataTable(Table_Name)
            For i As Integer = 0 To Cols.Count - 1
                Result.Columns.Add(Names(i), If(Funcs(i) = "count", GetType(Integer), Source.Columns(Cols(i)).DataType))
            Next
            Prop_DataSet.Tables.Add(Result)
        End If

        Dim Keys() As String = Group_By.Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(K) K.Trim).ToArray
        Dim Rows() As DataRow = Source.Select(Row_Filter, Group_By)
        Dim Start As Integer = 0
        While Start < Rows.Length
            Dim Last As Integer = Start
            While Last + 1 < Rows.Length AndAlso Keys.All(Function(K) Rows(Last + 1)(K).Equals(Rows(Start)(K)))
                Last += 1
            End While
            Dim Grp As New List(Of DataRow)
            For r As Integer = Start To Last : Grp.Add(Rows(r)) : Next
            Dim New_Row As DataRow = Result.NewRow
            For i As Integer = 0 To Cols.Count - 1
                New_Row(Names(i)) = Aggregate_Value(Funcs(i), Cols(i), Grp)
            Next
            Result.Rows.Add(New_Row)
            Start = Last + 1
        End While
    End Sub

    Private Function Aggregate_Value(ByVal Func As String, ByVal Col As String, ByVal Grp As List(Of DataRow)) As Object
        Dim Vals As List(Of Object) = Grp.Select(Function(R) R(Col)).Where(Function(V) Not IsDBNull(V)).ToList
        Select Case Func
            Case "count" : Return Vals.Count
            Case "", "first" : Return Grp(0)(Col)
            Case "last" : Return Grp(Grp.Count - 1)(Col)
        End Select
        If Vals.Count = 0 Then Return DBNull.Value
        Select Case Func
            Case "sum" : Return Vals.Sum(Function(V) CDec(V))
            Case "avg" : Return Vals.Average(Function(V) CDec(V))
            Case "min" : Return Vals.Min()
            Case "max" : Return Vals.Max()
        End Select
        Throw New ArgumentException("Unknown aggregate " & Func & "(" & Col & ")")
    End Function
End Class
