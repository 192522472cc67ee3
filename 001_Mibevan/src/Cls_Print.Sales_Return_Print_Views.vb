' Gathers the data for one sales return into shared DataViews and hands them to a DOS-mode or
' Windows print job chosen by the print job id. Print_Sales_Return drives the process. Each Get_
' function drops a named table from the shared Con_DataSet, refills it from a query keyed on
' Prop_Print_RefNo and wraps it in a DataView. Order matters: the batch and tax-summary views read
' Dv_Dtl, and the customer lookup reads the first header row. After printing, the named tables are
' removed and the main views disposed.
Partial Public Class Cls_Print
    Public Sub Print_Sales_Return()
        ' The header loads first because the customer lookup below reads Dv_Head(0). If no return
        ' matches the number, that index fails.
        Dv_Head = Get_SalesRet_Print_Head_Dv()
        Dv_Dtl = Get_SalesRet_Print_Dtl_Dv()
        ' Only job 2 loads the e-invoice, state, batch, serial and variant views. The batch view
        ' depends on Dv_Dtl, which is loaded just above.
        If Prop_Print_Job_Id = 2 Then
            Dv_EInvoice = Get_SalesRet_Print_EInvoice_Dv()
            Dv_State = Get_State_Master_Print_Dv()
            Dv_Batch = Get_Sales_Return_Print_Batch_Dv()
            Dv_Serial = Get_Sales_Print_Serial_Dv("SRet")
            Dv_Variant = Get_Sto_Print_Variant_Dv()
        End If
        Dv_Item = Get_Item_Master_Print_Dv()
        ' The customer code comes from the first header row. CLng throws if the value is null or
        ' not numeric.
        Dv_Cust = Get_Cust_Master_Print_Dv(CLng(Dv_Head(0)("SalRet_Cust_Code").ToString))
        Dv_Paym = Get_SalesRet_Print_paym_Dv()
        ' The same flag guards the disposal at the end, so Dv_TaxSum is disposed only when it was
        ' built here.
        If Prop_Print_Tax_Summary = 1 Then
            Dv_TaxSum = Get_Sales_Return_Print_TaxSum_Dv()
        End If
        If Prop_DosMode_Print = True Then
            If Prop_Print_Job_Id = 1 Then
                Sales_Return_DosPrint_Job_01()
            Else
                Sales_Return_DosPrint_Job_01()
            End If
        Else
            ' In Windows mode, job 2 has its own layout, while job 1 and every other id use the
            ' job 01 layout.
            If Prop_Print_Job_Id = 1 Then
                Dim pd As Printing.PrintDocument = Sales_Return_WinPrint_Job_01()
                If Prop_Preview = False Then
                    pd.Print()
                Else
                    ' Preview shows a freshly built document in a maximized modal dialog, which is
                    ' disposed once the user closes it.
                    Dim pdi As New PrintPreviewDialog
                    pdi.Document = Sales_Return_WinPrint_Job_01()
                    pdi.WindowState = FormWindowState.Maximized
                    pdi.ShowDialog()
                    pdi.Dispose()
                End If
            ElseIf Prop_Print_Job_Id = 2 Then
                Dim pd As Printing.PrintDocument = Sales_Return_WinPrint_Job_02()
                If Prop_Preview = False Then
                    pd.Print()
                Else
                    Dim pdi As New PrintPreviewDialog
                    pdi.Document = Sales_Return_WinPrint_Job_02()
                    pdi.WindowState = FormWindowState.Maximized
                    pdi.ShowDialog()
                    pdi.Dispose()
                End If
            Else
                Dim pd As Printing.PrintDocument = Sales_Return_WinPrint_Job_01()
                If Prop_Preview = False Then
                    pd.Print()
                Else
                    Dim pdi As New PrintPreviewDialog
                    pdi.Document = Sales_Return_WinPrint_Job_01()
                    pdi.WindowState = FormWindowState.Maximized
                    pdi.ShowDialog()
                    pdi.Dispose()
                End If
            End If
        End If
        ' Removing these named tables leaves the shared dataset without this return's rows before
        ' the next print rebuilds them.
        ModCommon_Variables.Con.Remove_DataTable("SalesRet_Print_Head", False)
        ModCommon_Variables.Con.Remove_DataTable("SalesRet_Print_Dtl", False)
        ModCommon_Variables.Con.Remove_DataTable("MastCust_Print", False)
        ModCommon_Variables.Con.Remove_DataTable("SalesRet_Print_Paym", False)
        ModCommon_Variables.Con.Remove_DataTable("MastItem_Print", False)
        ModCommon_Variables.Con.Remove_DataTable("Sales_Return_Print_Tax_Summary", False)
        Dv_Head.Dispose()
        Dv_Dtl.Dispose()
        Dv_Item.Dispose()
        Dv_Cust.Dispose()
        Dv_Paym.Dispose()
        If Prop_Print_Tax_Summary = 1 Then
            Dv_TaxSum.Dispose()
        End If
    End Sub
    Private Function Get_SalesRet_Print_paym_Dv() As DataView
        SqlQuery = "select TenderType, Description, Tran_Paym_Dtl.* "
        SqlQuery += " from Tran_Paym_Dtl"
        SqlQuery += " Inner join Mast_Tender on Tid_pk = Bill_Paym_TenderCode"
        ' Val turns the reference into a number: "12abc" gives 12 and "abc" gives 0. Type 27
        ' limits the payment rows to this transaction kind.
        SqlQuery += " where Bill_Paym_Tran_No = " & Val(Prop_Print_RefNo) & " and Bill_Paym_Tran_Type = 27"
        ' The old table is dropped before the fill so rows from a previous print are not mixed in.
        ModCommon_Variables.Con.Remove_DataTable("SalesRet_Print_Paym", False)
        ModCommon_Variables.Con.Fill_DataSet(SqlQuery, "SalesRet_Print_Paym", False)
        ' The payment rows are sorted by Bill_Paym_TenderType.
        Get_SalesRet_Print_paym_Dv = New DataView(Con_DataSet.Tables("SalesRet_Print_Paym"), "", "Bill_Paym_TenderType", DataViewRowState.CurrentRows)
    End Function
    Private Function Get_SalesRet_Print_Head_Dv() As DataView
        SqlQuery = "Select * from tran_salesret_head "
        SqlQuery += " where SalRet_No = " & Val(Prop_Print_RefNo)
        ModCommon_Variables.Con.Remove_DataTable("SalesRet_Print_Head", False)
        ModCommon_Variables.Con.Fill_DataSet(SqlQuery, "SalesRet_Print_Head", False)
        Get_SalesRet_Print_Head_Dv = New DataView(Con_DataSet.Tables("SalesRet_Print_Head"), "", "", DataViewRowState.CurrentRows)
    End Function
    Private Function Get_SalesRet_Print_Dtl_Dv() As DataView
        SqlQuery = " Select * from tran_salesret_dtl"
        SqlQuery += " where SalRet_No = " & Val(Prop_Print_RefNo)
        ModCommon_Variables.Con.Remove_DataTable("SalesRet_Print_Dtl", False)
        ModCommon_Variables.Con.Fill_DataSet(SqlQuery, "SalesRet_Print_Dtl", False)
        Get_SalesRet_Print_Dtl_Dv = New DataView(Con_DataSet.Tables("SalesRet_Print_Dtl"), "", "", DataViewRowState.CurrentRows)
    End Function
    Private Function Get_Sales_Return_Print_TaxSum_Dv() As DataView
        Field_List = ""
        ' For each VAT percentage, this sums the amount columns and takes the smallest cess
        ' percentages. SalRet_Cess_Rate is summed under the name SalRet_AddlCess_Amt.
        Field_List = "SalRet_Vat_Perc, min(SalRet_Cess_Perc) SalRet_Cess_Perc, min(SalRet_OthCess_Perc) SalRet_OthCess_Perc, sum(SalRet_Net_Amt) SalRet_Net_Amt, sum(SalRet_Vat_Amt) SalRet_Vat_Amt, sum(SalRet_sgst_amt) SalRet_sgst_amt, sum(SalRet_cgst_amt) SalRet_cgst_amt, sum(SalRet_Cess_Amt) SalRet_Cess_Amt, sum(SalRet_Cess_Rate) SalRet_AddlCess_Amt, sum(SalRet_OthCess_amt) SalRet_OthCess_amt"
        ModCommon_Variables.Con.Remove_DataTable("Sales_Return_Print_Tax_Summary", True)
        ' The grouping runs on an in-memory copy of Dv_Dtl rather than a database query, so the
        ' detail view must already be loaded.
        Ds_GroupBy.SelectGroupByInto("Sales_Return_Print_Tax_Summary", Dv_Dtl.ToTable, Field_List, "", "SalRet_Vat_Perc", False)
        Get_Sales_Return_Print_TaxSum_Dv = New DataView(Con_DataSet.Tables("Sales_Return_Print_Tax_Summary"), "", "", DataViewRowState.CurrentRows)
    End Function
    Private Function Get_SalesRet_Print_EInvoice_Dv() As DataView
        SqlQuery = "Select * from Tran_Einvoice_Head with (nolock)"
        ' Only e-invoice rows of type 'CRN' whose Bill_No equals the numeric reference are read.
        SqlQuery += " where Einv_Type = 'CRN' and Bill_No = " & Val(Prop_Print_RefNo)
        ModCommon_Variables.Con.Remove_DataTable("SalesRet_Print_EInvoice", False)
        ModCommon_Variables.Con.Fill_DataSet(SqlQuery, "SalesRet_Print_EInvoice", False)
        Get_SalesRet_Print_EInvoice_Dv = New DataView(Con_DataSet.Tables("SalesRet_Print_EInvoice"), "", "", DataViewRowState.CurrentRows)
    End Function
    Private Function Get_Sales_Return_Print_Batch_Dv() As DataView
        Dim Sp As String = String.Empty
        ' This builds an OR chain from the detail rows. For example, batch codes 5 and 9 give "
        ' Batch_Code = 5 or  Batch_Code = 9".
        For cnt As Integer = 0 To Dv_Dtl.Count - 1
            If Sp <> String.Empty Then
                Sp += " or "
            End If
            Sp = Sp + " Batch_Code = " & Dv_Dtl(cnt)("SalRet_Batch_Code")
        Next
        SqlQuery = " Select * from mast_item_batch with (nolock)"
        ' With no detail rows there is no where clause, so every batch row is read.
        If Sp <> String.Empty Then
            SqlQuery = SqlQuery + " where (" & Sp & ")"
        End If
        ModCommon_Variables.Con.Remove_DataTable("SalesRet_Print_Batch", False)
        ModCommon_Variables.Con.Fill_DataSet(SqlQuery, "SalesRet_Print_Batch", False)
        ' When ChkOffline is true, the view is built on the Fill_Item_Batch table instead of the
        ' table just filled. Both views are sorted by Batch_Code.
        If ChkOffline() = True Then
            Get_Sales_Return_Print_Batch_Dv = New DataView(Con_DataSet.Tables("Fill_Item_Batch"), "", "Batch_Code", DataViewRowState.CurrentRows)
        Else
            Get_Sales_Return_Print_Batch_Dv = New DataView(Con_DataSet.Tables("SalesRet_Print_Batch"), "", "Batch_Code", DataViewRowState.CurrentRows)
        End If
    End Function
End Class
