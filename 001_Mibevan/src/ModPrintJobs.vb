''' <summary>
''' The screens' print calls (PrintPurchase, PrintPurchaseReturn, PrintPurchaseOrder, PrintRepackScheduler, PrintReceipt, PrintDueReceipt, PrintChitReceipt, PrintPayment, PrintVoucher, PrintPickList,
''' PrintPayment_Approval, PrintSto, PrintSalesOrder, PrintJobCard, PrintJobCardBill): a Cls_Print with the company's details and the document's print profile,
''' then the document's entry point. Arguments: the document number, a duplicate (reprint), a
''' preview, and the DOS (text) mode.
''' </summary>
Module ModPrintJobs

    ''' <summary>
    ''' Each call builds a new Cls_Print. The company fields come from the InstComp_* globals, and
    ''' the title and profile id come from the document's print profile. The document number and the
    ''' duplicate, preview and DOS flags come from the caller, so the entry point reads all its
    ''' settings from this one instance.
    ''' </summary>
    Private Function New_Print(ByVal Tran_No As Long, ByVal Print_Ini As Print_Configuration, ByVal Print_Duplicate As Boolean, ByVal Print_Preview As Boolean, ByVal Dos_Mode As Boolean) As Cls_Print
        Dim Doc_Print As New Cls_Print
        With Doc_Print
            .Print_CompName = InstComp_Name
            ' Two address fields are filled: Print_CompAddr1 from InstComp_Address_Print and
            ' Print_CompAddr from InstComp_Address.
            .Print_CompAddr1 = InstComp_Address_Print
            .Print_CompAddr = InstComp_Address
            .Print_CompPlace = InstComp_Place
            .Print_CompCity = InstComp_City
            .Print_CompPin = InstComp_Pin
            .Print_CompPhone = InstComp_Phone
            .Print_CompTin = InstComp_Tin
            ' Only CompTitle and Profile_Id are read from Print_Ini here.
            .Print_CompTitle = Print_Ini.CompTitle
            .Print_Job_Id = Print_Ini.Profile_Id
            .Print_RefNo = Tran_No
            .Print_Duplicate = Print_Duplicate
            .Print_Preview = Print_Preview
            .DosMode_Print = Dos_Mode
        End With
        Return Doc_Print
    End Function

    ''' <summary>Runs the document's entry point (Print_Doc) on a Cls_Print of New_Print; an error is shown under Sub_Name.</summary>
    Private Sub Print_Job(ByVal Sub_Name As String, ByVal Tran_No As Long, ByVal Print_Ini As Print_Configuration, ByVal Print_Duplicate As Boolean,
                          ByVal Print_Preview As Boolean, ByVal Dos_Mode As Boolean, ByVal Print_Doc As Action(Of Cls_Print))
        ' Building the Cls_Print and running the entry point both sit inside the Try. An exception
        ' from either is caught and shown here, including one from the mail lookup in the
        ' purchase-return lambda, so it never reaches the screen. The caller gets nothing back, so
        ' it cannot tell that a print failed.
        Try
            Print_Doc(New_Print(Tran_No, Print_Ini, Print_Duplicate, Print_Preview, Dos_Mode))
        Catch ex As Exception
            ' Sub_Name names the public print call in the message, under the module name, in
            ' critical style.
            ShowErrorMsg("ModPrintJobs", Sub_Name, ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' A call that passes only the document number sends False for duplicate, preview and DOS mode.
    ''' </summary>
    Public Sub PrintPurchase(ByVal Tran_No As Long, Optional ByVal Print_Duplicate As Boolean = False, Optional ByVal Print_Preview As Boolean = False, Optional ByVal Dos_Mode As Boolean = False)
        ' The public print subs differ only in the name string, the profile and the entry point
        ' that the lambda runs on the prepared instance.
        Print_Job("PrintPurchase", Tran_No, Purchase_Print_Ini, Print_Duplicate, Print_Preview, Dos_Mode, Sub(Doc_Print) Doc_Print.Print_Purchase())
    End Sub

    Public Sub PrintPurchaseReturn(ByVal Tran_No As Long, Optional ByVal Print_Duplicate As Boolean = False, Optional ByVal Print_Preview As Boolean = False, Optional ByVal Dos_Mode As Boolean = False)
        ' A distributor set to get his mail (Mast_Email_Dtl of the return) is mailed the return.
        Print_Job("PrintPurchaseReturn", Tran_No, PurchaseRet_Print_Ini, Print_Duplicate, Print_Preview, Dos_Mode,
                  Sub(Doc_Print)
                      ' The join links the return's distributor (PurRet_Dist_Code) to that
                      ' ledger's mail row for the purchase-return screen code, with both values
                      ' passed as parameters. The status is set on the instance before
                      ' Print_Purchase_Return is called, so that call runs with it already in
                      ' place.
                      Doc_Print.Print_Email_Status = Val(Con.GetValue_Params("Select e.Email_Status from Mast_Email_Dtl e inner join Tran_PurcRet_Head h on h.PurRet_Dist_Code = e.Email_Ledger_Code where e.Email_Screen_Code = @P0 and h.PurRet_No = @P1",
                                                                             ClsTransaction.Transaction.Nt_Purchase_Return, Tran_No) & "")
                      Doc_Print.Print_Purchase_Return()
                  End Sub)
    End Sub

    Public Sub PrintPurchaseOrder(ByVal Tran_No As Long, Optional ByVal Print_Duplicate As Boolean = False, Optional ByVal Print_Preview As Boolean = False, Optional ByVal Dos_Mode As Boolean = False)
        ' Purchase orders use their own profile, PurchaseOrd_Print_Ini, not the purchase one.
        Print_Job("PrintPurchaseOrder", Tran_No, PurchaseOrd_Print_Ini, Print_Duplicate, Print_Preview, Dos_Mode, Sub(Doc_Print) Doc_Print.Print_Purchase_Order())
    End Sub

    Public Sub PrintRepackScheduler(ByVal Tran_No As Long, Optional ByVal Print_Duplicate As Boolean = False, Optional ByVal Print_Preview As Boolean = False, Optional ByVal Dos_Mode As Boolean = False)
        Print_Job("PrintRepackScheduler", Tran_No, RepackSch_Print_Ini, Print_Duplicate, Print_Preview, Dos_Mode, Sub(Doc_Print) Doc_Print.Print_Repack_Scheduler())
    End Sub

    Public Sub PrintReceipt(ByVal Tran_No As Long, Optional ByVal Print_Duplicate As Boolean = False, Optional ByVal Print_Preview As Boolean = False, Optional ByVal Dos_Mode As Boolean = False)
        Print_Job("PrintReceipt", Tran_No, Receipt_Print_Ini, Print_Duplicate, Print_Preview, Dos_Mode, Sub(Doc_Print) Doc_Print.Print_Receipt())
    End Sub

    ''' <summary>
    ''' Receipts, due receipts and chit receipts all use the one Receipt_Print_Ini profile, so its
    ''' title and profile id are the same for all three. Only the entry point differs.
    ''' </summary>
    Public Sub PrintDueReceipt(ByVal Tran_No As Long, Optional ByVal Print_Duplicate As Boolean = False, Optional ByVal Print_Preview As Boolean = False, Optional ByVal Dos_Mode As Boolean = False)
        Print_Job("PrintDueReceipt", Tran_No, Receipt_Print_Ini, Print_Duplicate, Print_Preview, Dos_Mode, Sub(Doc_Print) Doc_Print.Print_Due_Receipt())
    End Sub

    Public Sub PrintChitReceipt(ByVal Tran_No As Long, Optional ByVal Print_Duplicate As Boolean = False, Optional ByVal Print_Preview As Boolean = False, Optional ByVal Dos_Mode As Boolean = False)
        Print_Job("PrintChitReceipt", Tran_No, Receipt_Print_Ini, Print_Duplicate, Print_Preview, Dos_Mode, Sub(Doc_Print) Doc_Print.Print_Chit_Receipt())
    End Sub

    Public Sub PrintPayment(ByVal Tran_No As Long, Optional ByVal Print_Duplicate As Boolean = False, Optional ByVal Print_Preview As Boolean = False, Optional ByVal Dos_Mode As Boolean = False)
        Print_Job("PrintPayment", Tran_No, Payment_Print_Ini, Print_Duplicate, Print_Preview, Dos_Mode, Sub(Doc_Print) Doc_Print.Print_Payment())
    End Sub

    ''' <summary>An expense voucher (Expense True) or an income voucher.</summary>
    Public Sub PrintVoucher(ByVal Expense As Boolean, ByVal Tran_No As Long, Optional ByVal Print_Duplicate As Boolean = False, Optional ByVal Print_Preview As Boolean = False, Optional ByVal Dos_Mode As Boolean = False)
        ' Expense and income vouchers share Expense_Print_Ini. The Expense flag picks the entry
        ' point inside the lambda, after the Cls_Print is already built, so both kinds carry the
        ' same company and profile fields.
        Print_Job("PrintVoucher", Tran_No, Expense_Print_Ini, Print_Duplicate, Print_Preview, Dos_Mode,
                  Sub(Doc_Print) If Expense Then Doc_Print.Print_Expense() Else Doc_Print.Print_Income())
    End Sub

    Public Sub PrintPickList(ByVal Tran_No As Long, Optional ByVal Print_Duplicate As Boolean = False, Optional ByVal Print_Preview As Boolean = False, Optional ByVal Dos_Mode As Boolean = False)
        Print_Job("PrintPickList", Tran_No, PickList_Print_Ini, Print_Duplicate, Print_Preview, Dos_Mode, Sub(Doc_Print) Doc_Print.Print_PickList())
    End Sub

    Public Sub PrintSto(ByVal Tran_No As Long, Optional ByVal Print_Duplicate As Boolean = False, Optional ByVal Print_Preview As Boolean = False, Optional ByVal Dos_Mode As Boolean = False)
        Print_Job("PrintSto", Tran_No, Sto_Print_Ini, Print_Duplicate, Print_Preview, Dos_Mode, Sub(Doc_Print) Doc_Print.Print_Sto())
    End Sub

    ''' <summary>The pickup memo of an Lr entry (Tran_Lr_Head.Lr_Seq_No).</summary>
    Public Sub PrintLrEntry(ByVal Tran_No As Long, Optional ByVal Print_Duplicate As Boolean = False, Optional ByVal Print_Preview As Boolean = False)
        ' This call takes no DOS mode argument and passes False, as the sales order, job card and
        ' job card bill calls also do. A caller cannot ask for text mode on these documents.
        Print_Job("PrintLrEntry", Tran_No, PurcLr_Print_Ini, Print_Duplicate, Print_Preview, False, Sub(Doc_Print) Doc_Print.Print_Lr_Entry())
    End Sub

    ''' <summary>A sales order (Tran_SalesOrd_Head.SalOrd_No).</summary>
    Public Sub PrintSalesOrder(ByVal Tran_No As Long, Optional ByVal Print_Duplicate As Boolean = False, Optional ByVal Print_Preview As Boolean = False)
        Print_Job("PrintSalesOrder", Tran_No, SalesOrd_Print_Ini, Print_Duplicate, Print_Preview, False, Sub(Doc_Print) Doc_Print.Print_Sales_Order())
    End Sub

    ''' <summary>The acknowledgement of a job card (Srv_Tran_Job_Card_Head.JobCard_No).</summary>
    Public Sub PrintJobCard(ByVal Tran_No As Long, Optional ByVal Print_Duplicate As Boolean = False, Optional ByVal Print_Preview As Boolean = False)
        ' The job card acknowledgement and the job card bill both print with JobCard_Print_Ini.
        ' Tran_No is the job card number here, but the bill number in PrintJobCardBill.
        Print_Job("PrintJobCard", Tran_No, JobCard_Print_Ini, Print_Duplicate, Print_Preview, False, Sub(Doc_Print) Doc_Print.Print_JobCard_Acknowledgement())
    End Sub

    ''' <summary>The bill of a job card (Srv_Tran_Job_Card_Head.JobCard_Bill_No).</summary>
    Public Sub PrintJobCardBill(ByVal Tran_No As Long, Optional ByVal Print_Duplicate As Boolean = False, Optional ByVal Print_Preview As Boolean = False)
        Print_Job("PrintJobCardBill", Tran_No, JobCard_Print_Ini, Print_Duplicate, Print_Preview, False, Sub(Doc_Print) Doc_Print.Print_JobCard_Bill())
    End Sub

    Public Sub PrintPayment_Approval(ByVal Tran_No As Long, Optional ByVal Print_Duplicate As Boolean = False, Optional ByVal Print_Preview As Boolean = False, Optional ByVal Dos_Mode As Boolean = False)
        ' The payment approval prints with PaymentConfirmation_Print_Ini, not Payment_Print_Ini,
        ' so its title and profile id are set apart from those of an ordinary payment.
        Print_Job("PrintPayment_Approval", Tran_No, PaymentConfirmation_Print_Ini, Print_Duplicate, Print_Preview, Dos_Mode, Sub(Doc_Print) Doc_Print.Print_Payment_Approval())
    End Sub

End Module
