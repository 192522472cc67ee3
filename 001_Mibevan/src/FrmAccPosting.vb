''' <summary>
''' Manual accounts posting (menu 11022): posts to the accounts, through Cls_Accounts, the purchases,
''' purchase returns and sales returns not posted yet, and the sales of the period.
''' </summary>
Public Class FrmAccPosting

#Region "Declarations"
    ''' <summary>
    ''' The pickers show day/month/year; only their dates are used, as Do_Action drops the time with
    ''' .Date.
    ''' </summary>
    Friend DtpFromDt As New DateTimePicker With {.Name = "DtpFromDt", .Format = DateTimePickerFormat.Custom, .CustomFormat = "dd/MM/yyyy"}
    Friend DtpToDt As New DateTimePicker With {.Name = "DtpToDt", .Format = DateTimePickerFormat.Custom, .CustomFormat = "dd/MM/yyyy"}
    Friend LblStatus As New Label With {.Name = "LblStatus", .AutoSize = False}
#End Region

    Protected Overrides Sub Init_Dialog()
        Add_Input("From Date", DtpFromDt, 110)
        Add_Input("To Date", DtpToDt, 110)
        ' A caption-less label that Post_Accounts fills with progress and, at the end, "Posting
        ' completed".
        Add_Input("", LblStatus, 400)
    End Sub

    Public Overrides Function Do_Action() As Boolean
        Dim Msg As String = Post_Accounts(DtpFromDt.Value.Date, DtpToDt.Value.Date)
        If Msg <> "" Then Bp_Confirm(Msg, Me.Text, MessageBoxIcon.Error)
        ' True only when posting finished without error; any error has been shown first.
        Return Msg = ""
    End Function

    ''' <summary>
    ''' Posts each transaction not posted yet, one transaction type at a time; returns the error
    ''' text of the first that fails (its type rolled back), or "".
    ''' </summary>
    Public Function Post_Accounts(ByVal From_Dt As Date, ByVal To_Dt As Date) As String
        ' Each job is a caption, the transaction type for Cls_Accounts and a query for unposted
        ' rows (voucher number null or 0) of status 1. @P1 is the day after To_Dt, so "< @P1"
        ' keeps all of To_Dt: 1 to 31 March selects dates from 1 March up to, but not including, 1
        ' April.
        Dim Jobs() As Object = {
            New Object() {"Purchase", ClsTransaction.Transaction.Nt_Purchase, "Select Purc_No from Tran_Purc_Head where isnull(Purc_AccVouc_No, 0) = 0 and Purc_Status = 1 and Purc_Date >= @P0 and Purc_Date < @P1"},
            New Object() {"Purchase Return", ClsTransaction.Transaction.Nt_Purchase_Return, "Select PurRet_No from Tran_PurcRet_Head where isnull(PurRet_AccVouc_No, 0) = 0 and PurRet_Status = 1 and PurRet_Date >= @P0 and PurRet_Date < @P1"},
            New Object() {"Sales Return", ClsTransaction.Transaction.Nt_Sales_Return, "Select SalRet_No from Tran_SalesRet_Head where isnull(SalRet_AccVouc_No, 0) = 0 and SalRet_Status = 1 and SalRet_Date >= @P0 and SalRet_Date < @P1"}}
        Dim Acc As New Cls_Accounts
        Dim Err As String = ""
        ' Each job has its own transaction, so a job already committed stays posted when a later
        ' one fails.
        For Each Job As Object() In Jobs
            Try
                Con.Remove_DataTable("Acc_Posting", False)
                Con.Fill_DataSet_Params(CStr(Job(2)), "Acc_Posting", From_Dt, To_Dt.AddDays(1))
                Con.Open()
                Con.BeginTransaction()
                For Each Row As DataRow In Con.Con_DataSet.Tables("Acc_Posting").Rows
                    LblStatus.Text = "Posting " & CStr(Job(0)) & " " & Row(0).ToString
                    Acc.Accounts_Tran_No = Val(Row(0) & "")
                    Acc.Accounts_Tran_Type = CType(Job(1), ClsTransaction.Transaction)
                    Err = Acc.Accounts_Execute(Inst_Module_Integrated_Accounts)
                    ' Throwing rolls back every row of this job, including those posted before it.
                    If Err <> "" Then Throw New Exception(Err)
                Next
                Con.CommitTransaction()
            Catch ex As Exception
                Con.RollBack()
                Con.Close()
                ' The first failing job ends the run; later jobs and the sales are not posted.
                Return CStr(Job(0)) & " : " & ex.Message
            Finally
                Con.Close()
            End Try
        Next
        Try
            Con.Open()
            Con.BeginTransaction()
            Acc.Accounts_Tran_Type = ClsTransaction.Transaction.nt_sales
            ' Sales go in one call for the whole range, not per bill, with the dates passed as
            ' MM/dd/yyyy text.
            Err = Acc.Accounts_Execute(Inst_Module_Integrated_Accounts, Format(From_Dt, "MM/dd/yyyy"), Format(To_Dt, "MM/dd/yyyy"))
            If Err <> "" Then Throw New Exception(Err)
            Con.CommitTransaction()
        Catch ex As Exception
            Con.RollBack()
            Con.Close()
            Return "Sales : " & ex.Message
        Finally
            Con.Close()
        End Try
        LblStatus.Text = "Posting completed"
        Return ""
    End Function

End Class
