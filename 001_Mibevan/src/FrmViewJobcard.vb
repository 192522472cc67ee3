''' <summary>
''' Job card billing (menu 14014): the checked-out job cards not billed yet; OK bills the card picked
''' (its estimate and spares), numbering the bill from Ref_Number and marking its spares; the bill is printed.
''' </summary>
Public Class FrmViewJobcard

#Region "Declarations"
    Private Prop_Transaction_type As ClsTransaction.Transaction
#End Region

#Region "Properties set by the caller"
    Public Property Transaction_type As ClsTransaction.Transaction
        Get
            Return Prop_Transaction_type
        End Get
        Set(ByVal value As ClsTransaction.Transaction)
            Prop_Transaction_type = value
        End Set
    End Property
#End Region

    Protected Overrides Sub Init_Dialog()
        BtnOk.Text = "F2 &Bill"
        ' The pending list is filled as soon as the dialog opens.
        Load_List()
    End Sub

    Public Sub Load_List()
        ' The list shows only checked-out cards whose bill number is null or 0. The subquery gives
        ' 0 spares for a card with no spares rows.
        Sql = "Select JobCard_No, JobCard_Date, JobCard_Cust_Mobile, JobCard_Item, JobCard_Est_Amt"
        Sql &= ", (Select isnull(sum(Spares_Amount), 0) from Srv_Tran_Job_Card_Spares where Spares_JobCard_No = JobCard_No) Spares_Amt"
        Sql &= " from Srv_Tran_Job_Card_Head where JobCard_Checkout_Time is not null and isnull(JobCard_Bill_No, 0) = 0 order by JobCard_No"
        Fill_List(Sql)
    End Sub

    Public Overrides Function Do_Action() As Boolean
        ' With no row selected, nothing is billed and False is returned.
        If DgvList.CurrentRow Is Nothing Then Return False
        Dim Bill_No As Long = Bill_JobCard(CLng(DgvList.CurrentRow.Cells("JobCard_No").Value))
        ' A 0 means Bill_JobCard rolled back, so no bill is printed and the list stays as it was.
        If Bill_No = 0 Then Return False
        PrintJobCardBill(Bill_No)
        ' The list is reloaded so the card just billed, now with a bill number, drops out.
        Load_List()
        Return True
    End Function

    ''' <summary>Bills one job card: its estimate plus its spares; returns the bill number (0 on failure).</summary>
    Public Function Bill_JobCard(ByVal JobCard_No As Long) As Long
        Dim Bill_No As Long
        Try
            Con.Open()
            Con.BeginTransaction()
            Bill_No = Get_RefNum("JobCard Bill", True)
            ' A 0 is treated as a missing JobCard Bill counter. A row starting at 0 is inserted
            ' and the number read again, inside the same transaction.
            If Bill_No = 0 Then
                Con.Execute_Params("Insert into Ref_Number (Ref_Type, Ref_Number) values (@P0, 0)", "JobCard Bill")
                Bill_No = Get_RefNum("JobCard Bill", True)
            End If
            ' @P0 is the job card and @P1 the bill number. The amount adds the estimate to the
            ' spares total, as in the list. For example, an estimate of 500 with spares of 120 and
            ' 80 gives a bill amount of 700.
            Con.Execute_Params("Update Srv_Tran_Job_Card_Head set JobCard_Bill_No = @P1, JobCard_Bill_Date = getdate(), JobCard_Bill_Amt = isnull(JobCard_Est_Amt, 0)" &
                               " + (Select isnull(sum(Spares_Amount), 0) from Srv_Tran_Job_Card_Spares where Spares_JobCard_No = @P0) where JobCard_No = @P0", JobCard_No, Bill_No)
            ' Every spares row of the card is tagged with the same bill number.
            Con.Execute_Params("Update Srv_Tran_Job_Card_Spares set Spares_BillNo = @P1 where Spares_JobCard_No = @P0", JobCard_No, Bill_No)
            ' The number just used is written back to the JobCard Bill counter before commit.
            Set_RefNum("JobCard Bill", Bill_No)
            ' The commit comes only after the counter and both updates succeed. Any exception
            ' rolls all of them back and the function returns 0.
            Con.CommitTransaction()
        Catch ex As Exception
            Con.RollBack()
            Con.Close()
            ShowErrorMsg(Me.Name, "Bill_JobCard", ex, "", MsgBoxStyle.Critical)
            Return 0
        Finally
            Con.Close()
        End Try
        Return Bill_No
    End Function

End Class
