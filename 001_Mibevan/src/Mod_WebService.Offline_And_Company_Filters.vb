Partial Module Mod_WebService

#Region "Offline and company filters"
    ''' <summary>
    ''' True on a touch till whose connection has gone offline: the screens then read the local
    ''' tables instead of the server.
    ''' </summary>
    Public Function ChkOffline() As Boolean
        If Con Is Nothing Then Return False
        Return Isit_Pos And Not Con.Online_Status
    End Function

    ''' <summary>
    ''' The company (and location) condition of a report or list query, opened with Prefix ("where"
    ''' or "and"): e.g. " where out_comp = 1". No location column, or All_Locations, leaves the
    ''' location out.
    ''' </summary>
    Public Function Get_MCL_Filt(ByVal Prefix As String, ByVal Comp_Column As String, ByVal Comp_Code As Object, Optional ByVal Loca_Column As String = "", Optional ByVal Loca_Code As Object = 0, Optional ByVal All_Locations As Boolean = False) As String
        Dim Filt As String = " " & Trim(Prefix) & " " & Comp_Column & " = " & Val(Comp_Code & "")
        If Loca_Column <> "" And All_Locations = False Then Filt &= " and " & Loca_Column & " = " & Val(Loca_Code & "")
        Return Filt & " "
    End Function

    ''' <summary>
    ''' The voucher code (Tran_Ref_Tran_Id) of a transaction type and book type, from the
    ''' Tran_Ref_Master rows loaded at the start; 0 when there is none.
    ''' </summary>
    Public Function Get_voucher_code(ByVal Tran_Type As ClsTransaction.Transaction, ByVal Book_Type As Integer) As Integer
        If Not Con_DataSet.Tables.Contains("Tran_Ref_Master") Then Set_Tran_Ref_Master_DataSet()
        For Each Row As DataRow In Con_DataSet.Tables("Tran_Ref_Master").Select("Tran_Ref_Screen_Code = " & CInt(Tran_Type) & " and Tran_ref_Book_Type = " & Book_Type)
            Return Val(Row("Tran_Ref_Tran_Id") & "")
        Next
        Return 0
    End Function

    ''' <summary>
    ''' A column's value on line Row_No of the item grid while the totals are worked out: for the
    ''' cell being typed in (line Edit_Row, column Edit_Column) the text not yet committed.
    ''' </summary>
    Public Function Get_Item_Grid_Value(ByVal Sender As Object, ByVal Edit_Row As Integer, ByVal Edit_Column As String, ByVal Editing_Text As String,
                                        ByVal Row_No As Integer, ByVal Column_Name As String) As String
        Dim Grid As DataGridView = Sender
        If Row_No = Edit_Row AndAlso String.Equals(Column_Name, Edit_Column, StringComparison.OrdinalIgnoreCase) AndAlso Grid.IsCurrentCellInEditMode Then Return Editing_Text
        If Not Grid.Columns.Contains(Column_Name) Then Return ""
        Return Grid.Item(Column_Name, Row_No).Value & ""
    End Function
#End Region

End Module
