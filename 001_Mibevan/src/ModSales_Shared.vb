''' <summary>
''' The sales helpers the touch POS (003) and the mobile service (002) both call, on 001's modules:
''' the price formulas, the barcode lookup, the ticket reload and print flag, and the online save of a
''' ticket's (and its settled bill's) head and lines. New SQL takes its values as parameters.
''' </summary>
Module ModSales_Shared

#Region "Selling"
    ''' <summary>
    ''' Drops the price formulas Calc_Total keeps (Formula_Calc_*), so the screen calculates with
    ''' the formulas of Mast_Calc_Config as they are now (the entry screens at their open, the
    ''' service at each save), and fills FormulaContent: for each Calc_No the grid columns of its
    ''' percentage and amount and the totals rows they add into (1 the line amount, 2 / 3 item and
    ''' cash discount, 4 tax, 6 freight, 7 packing: the rows the purchase head is saved from; 20 the till's service charge,
    ''' 21 its table's service tax).
    ''' </summary>
    Friend Sub Assign_Formula_Content()
        For Each Name As String In (From T As DataTable In Con_DataSet.Tables Where T.TableName.StartsWith("Formula_Calc_") Select T.TableName).ToList
            Con.Remove_DataTable(Name, False)
        Next
        For Each Calc As String In {"1,,Amount,0,40", "2,Item_Discount_Perc_1,Item_Discount_Amt_1,0,41", "3,Cash_Discount_Perc_1,Cash_Discount_Amt_1,43,44",
                                    "4,Tax_Perc,Tax_Amt,53,54", "6,,Freight,0,63", "7,,Packing_Amt,0,64",
                                    "20,ServiceCharge,ServiceChargeAmt,77,78", "21,ServiceTax,ServiceTaxAmt,57,58"}
            Dim Part() As String = Calc.Split(","c)
            For Col As Integer = 1 To 4
                FormulaContent(CInt(Part(0)), Col) = Part(Col)
            Next
        Next
    End Sub

    ''' <summary>
    ''' The item code of a scanned barcode: a weighing-scale label (the weight goes to Var), else the
    ''' item of Mast_Item_Eancode with that EAN code (its batch in Var); 0 when none.
    ''' </summary>
    Friend Function Check_Eancode(ByVal Cell_Data As String, ByVal Var As Cls_Variable, ByVal Batch_Code As String) As Long
        Dim Item_Code As Long = Check_WeighingScale_Weight(Cell_Data, Var)
        If Item_Code > 0 Then Return Item_Code
        Con.Remove_DataTable("Scan_Eancode", False)
        Con.Fill_DataSet_Params("Select Item_Code, Item_BatchCode from Mast_Item_Eancode with (nolock) where Item_Eancode = @P0", "Scan_Eancode", Cell_Data)
        For Each Row As DataRow In Con_DataSet.Tables("Scan_Eancode").Rows
            Var.Var_Scanned_ItemCode = Row("Item_Code") & ""
            Var.Var_Scanned_BatchSum = Val(Row("Item_BatchCode") & "")
            Return Val(Var.Var_Scanned_ItemCode)
        Next
        Return 0
    End Function
#End Region

#Region "Tickets"
    ''' <summary>
    ''' The saved lines of ticket (or bill) Bill_No with their head's table, steward and customer,
    ''' their notes and the item's master row, in line order, for reloading it into the ticket.
    ''' </summary>
    Friend Function Fill_Bill_Data_KOT(ByVal Head_Table As String, ByVal Dtl_Table As String, ByVal Head_Note_Table As String,
                                       ByVal Dtl_Note_Table As String, ByVal Bill_No As Long) As DataView
        Sql = "Select d.*, h.Bill_Ref_No, h.Bill_is_Printed, h.Bill_Time, h.Bill_Table_No, h.Bill_Steward_Code, h.Bill_Cust_Code, h.Bill_Order_Type"
        Sql &= ", h.Bill_Cash_Disc1_Perc, h.Bill_SrvTax_Perc, h.Bill_SrvChrg_Perc, h.Bill_Redeem_Dis_Amt"
        ' A ticket keeps its loyalty redemption on its head; a bill reopened to edit reads it from its loyalty rows,
        ' and its lines were ordered at the bill's time.
        If Head_Table = "Tran_Sales_Head" Then Sql &= ", h.Bill_Time as Bill_Ord_Time" Else Sql &= ", h.Bill_Redeem_Code, h.Bill_Redeem_Value, h.Bill_Redeem_Cust"
        Sql &= ", '' as Unlock_Note, d.Bill_Batch_Code as Batch_Code, d.Bill_Vat_Perc as Sal_Tax_Perc"
        Sql &= ", isnull(n.Bill_Note, '') as Bill_Note, isnull(hn.Bill_Note, '') as Head_Bill_Note, i.*"
        ' The line's batch gives the price levels (Item_WS_1..3) as the item list does.
        Sql &= ", b.Batch_WS_Price1 as Item_WS_1, b.Batch_WS_Price2 as Item_WS_2, b.Batch_WS_Price3 as Item_WS_3"
        Sql &= " from " & Dtl_Table & " d with (nolock)"
        Sql &= " inner join " & Head_Table & " h with (nolock) on h.Bill_No = d.Bill_No"
        Sql &= " left outer join " & Dtl_Note_Table & " n with (nolock) on n.Bill_No = d.Bill_No and n.Bill_Sno = d.Bill_Sno"
        Sql &= " left outer join " & Head_Note_Table & " hn with (nolock) on hn.Bill_No = d.Bill_No"
        Sql &= " left outer join Mast_Item i with (nolock) on i.Item_Code = d.Bill_Item_Code"
        Sql &= " left outer join Mast_Item_Batch b with (nolock) on b.Batch_Code = d.Bill_Batch_Code"
        Sql &= " where d.Bill_No = @P0 order by d.Bill_Sno"
        Con.Remove_DataTable("Bill_Data_KOT", False)
        Con.Fill_DataSet_Params(Sql, "Bill_Data_KOT", Bill_No)
        Return New DataView(Con_DataSet.Tables("Bill_Data_KOT"), "", "", DataViewRowState.CurrentRows)
    End Function

    ''' <summary>The bill print of a ticket locks it: Bill_is_Printed 1.</summary>
    Friend Function Update_KotBillPrint(ByVal Bill_No As Long) As String
        Try
            If Val(Con.Execute_Params("Update Tran_Ticket_Head set Bill_is_Printed = 1 where Bill_No = @P0", Bill_No) & "") = 0 Then
                Return "Ticket not found : " & Bill_No
            End If
        Catch ex As Exception
            Return ex.Message
        End Try
        Return ""
    End Function
#End Region

#Region "Online save"
    ''' <summary>A grid cell's value as a number, 0 where the grid has no such column.</summary>
    Friend Function Cell_Val(ByVal Row As DataGridViewRow, ByVal Name As String) As Double
        If Not Row.DataGridView.Columns.Contains(Name) Then Return 0
        Return Val(Row.Cells(Name).Value & "")
    End Function

    ''' <summary>
    ''' The head of ticket Ticket_No (Tran_Ticket_Head, its note) and, when Bill_No is not 0, of sales
    ''' bill Bill_No (Tran_Sales_Head, its note), with the totals of InvTotal.
    ''' </summary>
    Friend Function Insert_Sales_Head(ByVal Sales_Tran As Cls_Tran_Sales, ByVal InvTotal As Bp_dataGridViewTotal, ByVal Bill_No As Long,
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
                ' The bill's cash and card as its tender lines (Get_Tender_Details of Paym_Result) give them.
                .Sales_Head_Cash_Amt = PaymTypeCash : .Sales_Head_Card_Amt = PaymTypeCard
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
    Friend Function Insert_Sales_Dtl(ByVal Sales_Tran As Cls_Tran_Sales, ByVal Row As DataGridViewRow, ByVal Row_Index As Integer,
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
            ' The offer a line earned: its Offer_Details begin with the offer's code (Cls_Offers).
            .Sales_Dtl_Offer_Code = Cell_Val(Row, "Offer_Details")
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
#End Region

End Module
