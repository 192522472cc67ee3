Partial Public Class FrmDistributor

#Region "Week days"
    ''' <summary>
    ''' Lists the seven week days in Clb and ticks those named in Days, the day numbers (Sunday 1)
    ''' separated by commas as Get_WeekDays stores them in Dist_ODays / Dist_PDays.
    ''' </summary>
    Private Sub Fill_WeekDays(ByVal Clb As CheckedListBox, ByVal Days As String)
        Dim Day_List As New List(Of String)(Days.Split(","c))
        Clb.Items.Clear()
        For Day_No As Integer = 1 To 7
            Clb.Items.Add(WeekdayName(Day_No, False, FirstDayOfWeek.Sunday), Day_List.Contains(CStr(Day_No)))
        Next
    End Sub

    ''' <summary>
    ''' The ticked week days of Clb as their numbers (Sunday 1), separated by commas.
    ''' </summary>
    Private Function Get_WeekDays(ByVal Clb As CheckedListBox) As String
        Dim Day_List As New List(Of String)
        For Each Index As Integer In Clb.CheckedIndices
            Day_List.Add(CStr(Index + 1))
        Next
        Return String.Join(",", Day_List)
    End Function
#End Region

#Region "Contacts and validation"
    ''' <summary>
    ''' Fills the contact grid with the supplier's other contacts (Mast_Dist_Other_Dtl): Sno,
    ''' caption and value, as UpdateData writes them back.
    ''' </summary>
    Private Sub Fill_Addition_Contact(ByVal Dist_Code As Long)
        Try
            Con.Remove_DataTable("Dist_Other_Dtl", False)
            Con.Fill_DataSet_Params("Select Dist_Other_Caption, Dist_Other_Value from Mast_Dist_Other_Dtl where Dist_Other_Dist_Code = @P0", "Dist_Other_Dtl", Dist_Code)
            With Dgv_Contact
                .Rows.Clear()
                For Each Row As DataRow In Con_DataSet.Tables("Dist_Other_Dtl").Rows
                    .Rows.Add(.RowCount + 1, Row("Dist_Other_Caption") & "", Row("Dist_Other_Value") & "")
                Next
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Addition_Contact", ex, "", MsgBoxStyle.Critical)
        Finally
            Con.Remove_DataTable("Dist_Other_Dtl", False)
        End Try
    End Sub

    ''' <summary>
    ''' A supplier needs a name, a choice in each list the save reads, and an id no other
    ''' supplier has.
    ''' </summary>
    Private Function Validateall_DistMast() As Boolean
        Try
            If Entry_Refused(TxtDistName.Text.Trim = String.Empty, TxtDistName, "Distributor Name cannot be empty") Then Return False
            If List_Not_Chosen(CmbDistArea, CmbDistDefPayment, CmbDistType, CmbPurcType, CmbState) Then Return False
            Return Not Entry_Refused(TxtDistId.Text.Trim <> String.Empty AndAlso Val(Con.GetValue_Params("Select count(*) from Mast_Distributor where Dist_Id = @P0 and Dist_Code <> @P1", TxtDistId.Text.Trim, Val(TxtDistCode.Text)) & "") > 0,
                                     TxtDistId, "Distributor ID [" & TxtDistId.Text.Trim & "] already exists")
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Validateall_DistMast", ex, "", MsgBoxStyle.Critical)
            Return False
        End Try
    End Function
#End Region

End Class
