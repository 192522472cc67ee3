''' <summary>
''' Helpers on the item grid of the transaction screens (Bp_dataGridView): the quantity of a line
''' and the end of an edit before a save.
''' </summary>
Module ModItemGrid_Const

    ''' <summary>
    ''' Commits the cell being typed in, so a save reads what the user sees.
    ''' </summary>
    Public Sub GridCheckandEndEdit(ByVal Grid As DataGridView)
        If Grid IsNot Nothing AndAlso Grid.IsCurrentCellInEditMode Then Grid.EndEdit()
    End Sub

    ''' <summary>
    ''' A line's quantity with its free quantity (when the grid has a FreeQty column).
    ''' </summary>
    Public Function GetQty_wtih_Free(ByVal Grid As DataGridView, ByVal Row As Integer, Optional ByVal Sender As Object = Nothing) As Double
        Dim Qty As Double = Val(Grid.Item("Qty", Row).Value & "")
        If Grid.Columns.Contains("FreeQty") Then Qty += Val(Grid.Item("FreeQty", Row).Value & "")
        Return Qty
    End Function

    ''' <summary>
    ''' The metres of a line sold by the metre (Meter_Conf = 1), else 1: the quantity is
    ''' multiplied by it.
    ''' </summary>
    Public Function GetMtrQty(ByVal Grid As DataGridView, ByVal Row As Integer) As Double
        If Not Grid.Columns.Contains("Meter") OrElse Not Grid.Columns.Contains("Meter_Conf") Then Return 1
        If Val(Grid.Item("Meter_Conf", Row).Value & "") <> 1 Then Return 1
        Return Val(Grid.Item("Meter", Row).Value & "")
    End Function

    ''' <summary>
    ''' Screens that find their grid columns by name keep the names in Flex* fields (As Object or
    ''' String): each such field of the form not yet set gets its own name, the name its column is
    ''' given and found by.
    ''' </summary>
    Public Sub Name_Flex_Columns(ByVal Frm As Form)
        For Each Fld As Reflection.FieldInfo In Frm.GetType.GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
            If (Fld.FieldType Is GetType(Object) Or Fld.FieldType Is GetType(String)) AndAlso Fld.Name.StartsWith("Flex") AndAlso Fld.GetValue(Frm) Is Nothing Then Fld.SetValue(Frm, Fld.Name)
        Next
    End Sub

    ''' <summary>
    ''' Numbers the grid's Sno_Column from row Start_Row on (1, 2 ...) after a row is removed.
    ''' </summary>
    Public Sub Reset_DataGrid_View_Sno(ByVal Grid As DataGridView, ByVal Sno_Column As String, ByVal Start_Row As Integer)
        For Row As Integer = Start_Row To Grid.RowCount - 1
            Grid.Item(Sno_Column, Row).Value = Row + 1
        Next
    End Sub

End Module
