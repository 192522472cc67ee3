''' <summary>
''' The online save of a ticket (UpdateData_Sales): its head and lines to Tran_Ticket_Head/_Dtl under
''' the ticket number, and, once it is settled (a sales bill number), to Tran_Sales_Head/_Dtl under
''' the bill number, with the stock movement, the profit and the customer's credit or due bill. Each
''' returns "" or the error text; the caller rolls the transaction back on an error. (Mod_Offline's
''' members of the same names post the offline bills at the sync.)
''' </summary>
Partial Public Class Cls_Ticket

#Region "Online save"
    ''' <summary>The batch's stock moves by Qty (PlusMinus -1 sells); negative stock is allowed, as at the sync.</summary>
    Private Function Update_Batch_Summary(ByVal Batch_Tran As Cls_Tran_Batch, ByVal Row As DataGridViewRow, ByVal Row_Index As Integer,
                                          ByVal Bill_No As Long, ByVal PlusMinus As Integer, ByVal Qty As Double) As String
        With Batch_Tran
            .Batch_Head_Item_Code = Cell_Val(Row, "Code")
            .Batch_Head_ItemType = Val(Con.GetValue_Params("Select Item_Type from Mast_Item where Item_Code = @P0", .Batch_Head_Item_Code) & "")
            .Batch_Head_Code = Cell_Val(Row, "BatchSumId")
            .Batch_Head_Cur_Stock = Qty
            .Batch_Head_StockPlusMinus = PlusMinus
            .Batch_Head_Allow_Neg_Stock = 1
            Return .Update_Batch_Header(Con, .Batch_Head_Code, False, False, False)
        End With
    End Function

    ''' <summary>
    ''' The stock movement of the bill's line (Qty, direction PlusMinus); the purchase cost it finds
    ''' goes into the line's profit (Insert_Sales_Dtl runs after it).
    ''' </summary>
    Private Function Insert_Batch_Dtl(ByVal Batch_Tran As Cls_Tran_Batch, ByVal Row As DataGridViewRow, ByVal Row_Index As Integer, ByVal Bill_No As Long,
                                      ByVal Book_Code As Long, ByVal Comp_Code As Integer, ByVal Loca_Code As Integer, ByVal PlusMinus As Integer,
                                      ByVal Qty As Double, ByVal Voucher_Code As Integer, ByVal Bill_Date As Date) As String
        With Batch_Tran
            .Batch_Dtl_Tran_Type = Voucher_Code : .Batch_Dtl_Tran_Dt = Bill_Date : .Batch_Dtl_Tran_No = Bill_No : .Batch_Dtl_Tran_RefNo = Book_Code
            .Batch_Dtl_Tran_Sno = Cell_Val(Row, "Sno") : .Batch_Dtl_Item_Code = Cell_Val(Row, "Code")
            .Batch_Dtl_ItemType = Val(Con.GetValue_Params("Select Item_Type from Mast_Item where Item_Code = @P0", .Batch_Dtl_Item_Code) & "")
            .Batch_Dtl_Recd_Qty = Qty : .Batch_Dtl_Free_Qty = 0 : .Batch_Dtl_Batch_Code = Cell_Val(Row, "BatchSumId")
            .Batch_Dtl_Pur_Taxable_Amt = 0 : .Batch_Dtl_Comp_Code = Comp_Code : .Batch_Dtl_Loca_Code = Loca_Code : .Batch_Dtl_StockPlusMinus = PlusMinus
            Dim Msg As String = .Update_Batch_Detail_Process(Con)
            Sales_Tran.Sales_Dtl_Taxable_PurcAmt = Val(.Batch_Dtl_Pur_Taxable_Amt)
            Return Msg
        End With
    End Function

    ''' <summary>The sales bill's profit, the sum of its lines'.</summary>
    Private Function Update_Sales_Head_Profit(ByVal Sales_Tran As Cls_Tran_Sales, ByVal Bill_No As Long) As String
        Sales_Tran.Sales_Head_No = Bill_No
        Return Sales_Tran.Update_Sales_Head_Profit(Con)
    End Function

    ''' <summary>
    ''' The customer's credit of Amount × PlusMinus against bill Bill_No (Out_Customer), payable
    ''' Credit_Days after Bill_Date.
    ''' </summary>
    Private Function Insert_Cust_Outstanding(ByVal Tran As Cls_Out_Customer, ByVal Voucher_Code As Integer, ByVal Book_Type As Integer, ByVal InvTotal As Bp_dataGridViewTotal,
                                             ByVal Bill_No As Long, ByVal Seq_No As Long, ByVal Ref_No As Long, ByVal Cust_Code As Long, ByVal Comp As Integer, ByVal Loca As Integer,
                                             ByVal Bill_Date As Date, ByVal Credit_Days As Integer, ByVal Amount As Double, ByVal PlusMinus As Integer) As String
        With Tran
            .Cust_Out_Cust_Code = Cust_Code : .Cust_Out_Tran_Type = Voucher_Code : .Cust_Out_Date = Bill_Date : .Cust_Out_No = Bill_No
            .Cust_Out_Seq_No = Seq_No : .Cust_Out_Amt = Amount * PlusMinus : .Cust_Out_RefDt = Bill_Date : .Cust_Out_RefNo = Ref_No
            .Cust_Out_RefAmt = Amount * PlusMinus : .Cust_Out_Paym_Type = 0 : .Cust_Out_Paym_RefNo = "" : .Cust_Out_Paym_RefDt = Bill_Date.AddDays(Credit_Days)
            .Cust_Out_Paym_RefName = "Ctr : " & InvTotal(1, 98).Value : .Cust_Out_BookType = Book_Type : .Cust_Out_Comp_Code = Comp
            .Cust_Out_Loca_Code = Loca : .Cust_Out_User_ID = InvTotal(1, 110).Value & "" : .Cust_Out_Ctr_Code = InvTotal(1, 98).Value & ""
            Return .Insert_Outstanding(Con)
        End With
    End Function

    ''' <summary>The customer's due bill: the back office's (ModSession_Payment).</summary>
    Private Function Insert_Due_Outstanding(ByVal Tran As Cls_Due_Customer, ByVal Voucher_Code As Integer, ByVal Book_Type As Integer, ByVal InvTotal As Bp_dataGridViewTotal,
                                            ByVal Bill_No As Long, ByVal Seq_No As Long, ByVal Ref_No As Long, ByVal Cust_Code As Long, ByVal Comp As Integer, ByVal Loca As Integer,
                                            ByVal Bill_Date As Date, ByVal Credit_Days As Integer, ByVal Amount As Double, ByVal PlusMinus As Integer) As String
        Return ModSession_Payment.Insert_Due_Outstanding(Tran, Voucher_Code, Book_Type, InvTotal, Bill_No, Seq_No, Ref_No, Cust_Code, Comp, Loca, Bill_Date, Credit_Days, Amount, PlusMinus)
    End Function
#End Region

End Class
