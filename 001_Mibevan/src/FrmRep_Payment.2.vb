Partial Public Class FrmRep_Payment
    Inherits System.Windows.Forms.Form

    Private Enum Report_Period
        Today_Date = 0
        Yesterday_Date = 1
        This_Month = 2
        This_Year = 3
        Custom = 4
    End Enum
    Public Enum Report_Payment
        Payment = 0
        Receipt = 1
        DueReceipt = 2
        Expense = 3
        Income = 4
        Chit = 5
        DayEnd = 6
    End Enum

#Region "Get_Tender_Names"
    Private Function Get_Tender_Names(ByVal Action_type As String) As String
        Try
            Dim Dv_Tender_List As New DataView
            Dim Column_Temp As String
            Dim Col_Query As String
            Dim Col_Query_Report As String
            Sql = "Select name From sys.columns where object_id=object_id('Tmp_Bill_Payment')"
            Con.Remove_DataTable("Tender_List", False)
            Con.Fill_DataSet(Sql, "Tender_List", False)
            Dv_Tender_List = New DataView(Con.Con_DataSet.Tables("Tender_List"), "", "", DataViewRowState.CurrentRows)
            With Dv_Tender_List
                For i As Integer = 0 To (.Count - 1)
                    ' Case-sensitive match anywhere in the column name.
                    If .Item(i)("name").ToString.Contains("Tend") Then
                        Column_Temp = .Item(i)("Name")
                        Col_Query_Report = Col_Query_Report & Column_Temp & ","
                        ' Tend_Cash and Tend_Card give " Sum(Tend_Cash) As Tend_Cash,
                        ' Sum(Tend_Card) As Tend_Card"; "Add" gets "Tend_Cash,Tend_Card".
                        Col_Query = Col_Query & " Sum(" & Column_Temp & ")" & " As " & Column_Temp & ","
                    End If
                Next
            End With
            ' Drops the trailing comma. With no "Tend" column both strings are still Nothing, so
            ' this throws, the error is shown, and the function returns Nothing.
            Col_Query = Col_Query.Substring(0, Col_Query.Length - 1)
            Col_Query_Report = Col_Query_Report.Substring(0, Col_Query_Report.Length - 1)
            ' Any other action type returns Nothing.
            Select Case Action_type
                Case "Generate"
                    Get_Tender_Names = Col_Query
                Case "Add"
                    Get_Tender_Names = Col_Query_Report
            End Select
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Report_Aud_DnDtl", ex, "", MsgBoxStyle.Critical)
        End Try
    End Function
    
#End Region
End Class
