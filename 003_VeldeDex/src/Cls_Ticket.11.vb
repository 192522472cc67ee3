''' <summary>
''' The online save of a ticket (UpdateData_Sales): its head and lines to Tran_Ticket_Head/_Dtl under
''' the ticket number, and, once it is settled (a sales bill number), to Tran_Sales_Head/_Dtl under
''' the bill number, with the stock movement, the profit and the customer's credit or due bill. Each
''' returns "" or the error text; the caller rolls the transaction back on an error. (Mod_Offline's
''' members of the same names post the offline bills at the sync.)
''' </summary>
Partial Public Class Cls_Ticket

#Region "Online save"
    ''' <summary>A grid cell's value as a number, 0 where the grid has no such column.</summary>
    Private Function Cell_Val(ByVal Row As DataGridViewRow, ByVal Name As String) As Double
        If Not Row.DataGridView.Columns.Contains(Name) Then Return 0
        Return Val(Row.Cells(Name).Value & "")
    End Function

    ''' <summary>
    ''' The head of ticket Ticket_No (Tran_Ticket_Head, its note) and, when Bill_No is not 0, of sales
    ''' bill Bill_No (Tran_Sales_Head, its note), with the totals of InvTotal.
    ''' </summary>
    Private Function Insert_Sales_Head(ByVal Sales_Tran As Cls_Tran_Sales, ByVal InvTotal As Bp_dataGridViewTotal, ByVal Bill_No As Long,
                                       ByVal Voucher_Book_Code As Long, ByVal Book_Code As Long, ByVal Ticket_No As Long, ByVal Ticket_Ref_No As Long,
                                       ByVal Comp_Code As Integer, ByVal Loca_Code As Integer, ByVal Bill_Prefix As Integer, ByVal Book_Type As Integer,
                                       ByVal Invoice_Type As Integer, ByVal Purchase_Type As Enum_Purchase_Type, ByVal Bill_Date As Date,
                                       ByVal Cust_Code As Long, ByVal Bill_Note As String, ByVal Order_Type As Integer, ByVal Table_No As Long,
                                       ByVal Steward_Code As Long, ByVal Cash_Disc_Perc As Double, ByVal Printed_Status As Object, ByVal Is_Ticket As Boolean,
                                       ByVal Order_Type_Code As Integer, ByRef Ref_Order_Status As String) As String
        Dim T As Func(Of Integer, Double) = Function(R) Val(InvTotal.Item(1, R).Value & "")
        Dim Msg As String = ""
        With Sales_Tran
            .Sales_Head_Prefix = Bill_Prefix : .Sales_Head_Order_Type = Order_Type : .Sales_Head_Table_No = Table_No
            .Sales_Head_Steward_Code = Steward_Code : .Sales_Head_BookType = Book_Type : .Sales_Head_InvoiceType = Invoice_Type
            .Sales_Head_BillType = Purchase_Type : .Sales_Head_Date = Bill_Date : .Sales_Head_Cust_Code = Cust_Code
            .Sales_Head_Net_Amt = T(91) : .Sales_Head_Basic_Amt = T(40) : .Sales_Head_Item_Disc_Amt = T(41) : .Sales_Head_Vat_Amt = T(54)
            .Sales_Head_Cash_Disc1_Perc = Cash_Disc_Perc : .Sales_Head_Cash_Disc1_Amt = T(44) : .Sales_Head_SrvTax_Perc = T(57)
            .Sales_Head_SrvTax_Amt = T(58) : .Sales_Head_SrvChrg_Perc = T(77) : .Sales_Head_SrvChrg_Amt = T(78)
            .Sales_Head_Round_Off_Amt = T(90) : .Sales_Head_Total_Qty = T(109) : .Sales_Head_Is_Printed = Val(Printed_Status & "")
            .Sales_Head_Time = If(IsDate(InvTotal.Item(1, 112).Value), CDate(InvTotal.Item(1, 112).Value), Now)
            .Sales_Head_Status = 1 : .Sales_Head_Comp_Code = Comp_Code : .Sales_Head_Loca_Code = Loca_Code
            .Sales_Head_User_ID = InvTotal.Item(1, 110).Value & "" : .Sales_Head_Ctr_Code = InvTotal.Item(1, 98).Value & ""
            If Is_Ticket Then
                .Sales_Head_No = Ticket_No : .Sales_Head_RefNo = Ticket_Ref_No
                Msg = .Insert_Sales_Header(Con, "Tran_Ticket_Head")
                If Msg = "" Then Msg = Insert_Head_Note("Tran_Ticket_Head_Note", Ticket_No, Bill_Note)
            End If
            If Msg = "" And Bill_No <> 0 Then
                .Sales_Head_No = Bill_No : .Sales_Head_RefNo = Book_Code
                Msg = .Insert_Sales_Header(Con)
                If Msg = "" Then Msg = Insert_Head_Note("Tran_Sales_Head_Note", Bill_No, Bill_Note)
            End If
        End With
        Return Msg
    End Function

    ''' <summary>The bill's note, where it has one.</summary>
    Private Function Insert_Head_Note(ByVal Table_Name As String, ByVal Bill_No As Long, ByVal Bill_Note As String) As String
        Try
            If Trim(Bill_Note & "") <> "" Then Con.Execute_Params("Insert into " & Table_Name & " (Bill_No, Bill_Note) values (@P0, @P1)", Bill_No, Bill_Note)
        Catch ex As Exception
            Return ex.Message
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Grid row Row as a line of ticket Ticket_No (Tran_Ticket_Dtl, with its order number and time and
    ''' the save number Void_No when it is voided) and, when Bill_No is not 0, of sales bill Bill_No.
    ''' </summary>
    Private Function Insert_Sales_Dtl(ByVal Sales_Tran As Cls_Tran_Sales, ByVal Row As DataGridViewRow, ByVal Row_Index As Integer,
                                      ByVal Bill_No As Long, ByVal Voucher_Book_Code As Long, ByVal Ticket_No As Long, ByVal Bill_Prefix As Integer,
                                      ByVal Book_Type As Integer, ByVal Is_Compliment As Integer, ByVal Void_No As Integer,
                                      ByVal Comp_Code As Integer, ByVal Loca_Code As Integer, ByVal Is_Ticket As Boolean) As String
        Dim Msg As String = ""
        With Sales_Tran
            .Sales_Dtl_Sno = Cell_Val(Row, "Sno") : .Sales_Dtl_Item_Code = Cell_Val(Row, "Code") : .Sales_Dtl_Item_Name = Row.Cells("Name").Value & ""
            .Sales_Dtl_Tran_SumId = Cell_Val(Row, "BatchSumId") : .Sales_Dtl_Qty = Cell_Val(Row, "Qty") : .Sales_Dtl_Free_Qty = Cell_Val(Row, "FreeQty")
            .Sales_Dtl_Void_Qty = Cell_Val(Row, "Return_Qty") : .Sales_Dtl_Selling = Cell_Val(Row, "Rate") : .Sales_Dtl_Mast_Selling = Cell_Val(Row, "Selling")
            .Sales_Dtl_Mrp = Cell_Val(Row, "Mrp") : .Sales_Dtl_Formula_Id = Cell_Val(Row, "Formula_Id") : .Sales_Dtl_BasicAmt = Cell_Val(Row, "Amount")
            .Sales_Dtl_Item_Disc_Perc = Cell_Val(Row, "Item_Discount_Perc_1") : .Sales_Dtl_Item_Disc_Amt = Cell_Val(Row, "Item_Discount_Amt_1")
            .Sales_Dtl_Vat_Perc = Cell_Val(Row, "Tax_Perc") : .Sales_Dtl_Vat_Amt = Cell_Val(Row, "Tax_Amt")
            .Sales_Dtl_Cash_Disc1_Amt = Cell_Val(Row, "Cash_Discount_Amt_1") : .Sales_Dtl_Net_Amt = Cell_Val(Row, "Net_Amt")
            .Sales_Dtl_Profit_Amt = .Sales_Dtl_Net_Amt - .Sales_Dtl_Vat_Amt - .Sales_Dtl_Taxable_PurcAmt
            .Sales_Dtl_Ord_No = Cell_Val(Row, "RefNo") : .Sales_Dtl_Is_Compliment = Is_Compliment
            .Sales_Dtl_Ord_Time = If(IsDate(Row.Cells("Pkd_Date").Value), CDate(Row.Cells("Pkd_Date").Value), Now)
            .Sales_Dtl_Is_Void = If(Val(Row.Cells("Pkd_Date").Tag & "") <> 0, Void_No, 0)
            .Sales_Dtl_Comp_Code = Comp_Code : .Sales_Dtl_Loca_Code = Loca_Code
            If Is_Ticket Then
                .Sales_Dtl_No = Ticket_No
                Msg = .Insert_Sales_Detail(Con, "Tran_Ticket_Dtl")
                If Msg = "" Then Msg = Insert_Line_Note("Tran_Ticket_Dtl_Note", Ticket_No, Row)
            End If
            If Msg = "" And Bill_No <> 0 Then
                .Sales_Dtl_No = Bill_No
                Msg = .Insert_Sales_Detail(Con)
                If Msg = "" Then Msg = Insert_Line_Note("Tran_Sales_Dtl_Note", Bill_No, Row)
            End If
            .Sales_Dtl_Taxable_PurcAmt = 0
        End With
        Return Msg
    End Function

    ''' <summary>The line's kitchen note (kept on the Cust_Offer_Name cell's tag), where it has one.</summary>
    Private Function Insert_Line_Note(ByVal Table_Name As String, ByVal Bill_No As Long, ByVal Row As DataGridViewRow) As String
        Try
            Dim Note As String = Trim(Row.Cells("Cust_Offer_Name").Tag & "")
            If Note <> "" Then Con.Execute_Params("Insert into " & Table_Name & " (Bill_No, Bill_Sno, Bill_Note) values (@P0, @P1, @P2)", Bill_No, CInt(Cell_Val(Row, "Sno")), Note)
        Catch ex As Exception
            Return ex.Message
        End Try
        Return ""
    End Function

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
