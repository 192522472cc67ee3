Partial Public Class Cls_Accounts

#Region "Ledger Lookup"
    ''' <summary>
    ''' Code of the ledger named Ledger_Name under the account group Parent_Code ("-30" duties and
    ''' taxes, "-14" purchase ...) in Mast_Acc_Ledger. A voucher cannot be posted without it, so a
    ''' missing ledger is an error, which the posting functions return as their message.
    ''' </summary>
    Private Function Get_Ledger_Code(ByVal Ledger_Name As String, ByVal Parent_Code As String) As Long
        Dim Dv_Ledger As DataView
        Try
            Con.Remove_DataTable("Acc_Ledger_Code", False)
            Con.Fill_DataSet("select Ledger_Code, Ledger_Name, Ledger_Parent_Code from Mast_Acc_Ledger", "Acc_Ledger_Code", False)
            Dv_Ledger = New DataView(Con.Con_DataSet.Tables("Acc_Ledger_Code"), "Ledger_Name = '" & Replace(Ledger_Name, "'", "''") & "' and Ledger_Parent_Code = " & Val(Parent_Code), "", DataViewRowState.CurrentRows)
            If Dv_Ledger.Count = 0 Then Throw New Exception("Ledger not found : " & Ledger_Name)
            Return Val(Dv_Ledger(0)("Ledger_Code") & "")
        Finally
            Con.Remove_DataTable("Acc_Ledger_Code", False)
        End Try
    End Function
#End Region

#Region "Postings This Program Has No Rules For"
    ''' <summary>
    ''' Agent payments, agent commissions on sales, scrap returns and cheque deposits: no tool of
    ''' this program posts them and their posting rules are not in its code, so Accounts_Execute
    ''' returns this message and posts nothing.
    ''' </summary>
    Private Function Not_Posted(ByVal Tran_Name As String) As String
        Return "Accounts posting of " & Tran_Name & " is not available in Relax Tools"
    End Function

    Private Function Process_Agent_Payment() As String
        Return Not_Posted("agent payments")
    End Function

    Private Function Process_Agent_OutStanding(ByVal Bill_No As Long) As String
        Return Not_Posted("agent commission of bill " & Bill_No)
    End Function

    Private Function Process_Scrap_Return() As String
        Return Not_Posted("scrap returns")
    End Function

    Private Function Process_cheque_deposit() As String
        Return Not_Posted("cheque deposits")
    End Function
#End Region

End Class
