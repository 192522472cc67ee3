''' <summary>
''' The till's own helpers that its screens call beside 001's modules: the price formulas, the
''' barcode lookup, the ticket reload and print flag, the dine-in customer, the insert column lists
''' of the session and delivery rows, and the offline bill's payment and coupon rows for the sync.
''' New SQL takes its values as parameters; the callers' own SQL stays as it is.
''' </summary>
Module Mod_Touch_Pos

#Region "Selling"
    ''' <summary>
    ''' Drops the price formulas Calc_Total keeps (Formula_Calc_*), so the ticket calculates with
    ''' the formulas of Mast_Calc_Config as they are when the sales screen opens.
    ''' </summary>
    Public Sub Assign_Formula_Content()
        For Each Name As String In (From T As DataTable In Con_DataSet.Tables Where T.TableName.StartsWith("Formula_Calc_") Select T.TableName).ToList
            Con.Remove_DataTable(Name, False)
        Next
    End Sub

    ''' <summary>
    ''' The item code of a scanned barcode: a weighing-scale label (the weight goes to Var), else the
    ''' item of Mast_Item_Eancode with that EAN code (its batch in Var); 0 when none.
    ''' </summary>
    Public Function Check_Eancode(ByVal Cell_Data As String, ByVal Var As Cls_Variable, ByVal Batch_Code As String) As Long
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

    ''' <summary>The dine-in customer of a reloaded ticket: its Mast_Customer row as Dinein_Bills_Cust.</summary>
    Public Sub CreateCusTable(ByVal Cust_Code As Long, ByVal Cust_Name As String)
        Con.Remove_DataTable("Dinein_Bills_Cust", False)
        Con.Fill_DataSet_Params("Select * from Mast_Customer with (nolock) where Cust_Code = @P0", "Dinein_Bills_Cust", Cust_Code)
    End Sub
#End Region

#Region "Tickets"
    ''' <summary>
    ''' The saved lines of ticket (or bill) Bill_No with their head's table, steward and customer,
    ''' their notes and the item's master row, in line order, for reloading it into the ticket.
    ''' </summary>
    Public Function Fill_Bill_Data_KOT(ByVal Head_Table As String, ByVal Dtl_Table As String, ByVal Head_Note_Table As String,
                                       ByVal Dtl_Note_Table As String, ByVal Bill_No As Long) As DataView
        Sql = "Select d.*, h.Bill_Ref_No, h.Bill_is_Printed, h.Bill_Time, h.Bill_Table_No, h.Bill_Steward_Code, h.Bill_Cust_Code, h.Bill_Order_Type"
        Sql &= ", isnull(n.Bill_Note, '') as Bill_Note, isnull(hn.Bill_Note, '') as Bill_Head_Note, i.*"
        Sql &= " from " & Dtl_Table & " d with (nolock)"
        Sql &= " inner join " & Head_Table & " h with (nolock) on h.Bill_No = d.Bill_No"
        Sql &= " left outer join " & Dtl_Note_Table & " n with (nolock) on n.Bill_No = d.Bill_No and n.Bill_Sno = d.Bill_Sno"
        Sql &= " left outer join " & Head_Note_Table & " hn with (nolock) on hn.Bill_No = d.Bill_No"
        Sql &= " left outer join Mast_Item i with (nolock) on i.Item_Code = d.Bill_Item_Code"
        Sql &= " where d.Bill_No = @P0 order by d.Bill_Sno"
        Con.Remove_DataTable("Bill_Data_KOT", False)
        Con.Fill_DataSet_Params(Sql, "Bill_Data_KOT", Bill_No)
        Return New DataView(Con_DataSet.Tables("Bill_Data_KOT"), "", "", DataViewRowState.CurrentRows)
    End Function

    ''' <summary>The bill print of a ticket locks it: Bill_is_Printed 1. Returns "" or the error.</summary>
    Public Function Update_KotBillPrint(ByVal Bill_No As Long) As String
        Try
            Con.Execute_Params("Update Tran_Ticket_Head set Bill_is_Printed = 1 where Bill_No = @P0", Bill_No)
        Catch ex As Exception
            Return ex.Message
        End Try
        Return ""
    End Function
#End Region

#Region "Insert column lists"
    ''' <summary>The columns of a session denomination row, in the order FrmSettlement writes its values.</summary>
    Public Function Get_SqlSessionDenomDtl() As String
        Return "Insert into Tran_Sess_Denom_Dtl (SesDen_Sess_Code, SesDen_comp_code, SesDen_Tender_Type, SesDen_Tender_Code, SesDen_Sno, SesDen_Denom, SesDen_Count, SesDen_Amount, SesDen_Ref, TS)"
    End Function

    ''' <summary>The columns of a session tender row, in the order FrmSettlement writes its values.</summary>
    Public Function Get_SqlSessionDtl() As String
        Return "Insert into Tran_Session_Dtl (Sess_Code, Sess_Tender_Type, Sess_Tender_Code, Sess_Amount, Sess_Collection_Amount, Sess_Dif_Amount, TS)"
    End Function

    ''' <summary>The columns of a delivery slip, in the order the offline sync writes its values.</summary>
    Public Function Get_SqlDeliveryHeadTrans() As String
        Return "Insert into Tran_Delivery (Deliv_Bill_No, Deliv_By, Deliv_Date, Deliv_Return, Deliv_Remarks, Deliv_Status, Deliv_Slip_No, Ctr_Code, User_Id, TS)"
    End Function

    ''' <summary>The columns of a delivery line, in the order the offline sync writes its values.</summary>
    Public Function Get_SqlDeliveryDtlTrans() As String
        Return "Insert into Tran_Delivery_Dtl (Deliv_Bill_No, Deliv_Split_Bno_Pk, Deliv_Bill_Sno, Deliv_Item_Code, Deliv_Qty, TS)"
    End Function
#End Region

#Region "Offline sync"
    ''' <summary>
    ''' The payment rows of offline bill Prev_Bill_No (Off_Tran_Paym_Dtl) under the new bill number
    ''' New_Bill_No, payment number Rec_Ref_No and session Sess_Code; credit and due lines that name
    ''' no ledger take the bill's customer. Returns "" or the error.
    ''' </summary>
    Public Function Insert_Payment_Offline(ByVal Rec_Ref_No As Long, ByVal Sess_Code As Long, ByVal New_Bill_No As Long, ByVal Prev_Bill_No As Long,
                                           ByVal Dt As DataTable, ByVal Cust_Code As Long) As String
        Try
            For Each Row As DataRow In Dt.Select("Bill_Paym_Tran_No = " & Prev_Bill_No)
                Dim Names As New List(Of String), Values As New List(Of Object)
                For Each Col As DataColumn In Dt.Columns
                    Names.Add(Col.ColumnName) : Values.Add(Row(Col))
                Next
                Dim Set_Value = Sub(Name As String, Value As Object)
                                    Dim i As Integer = Names.FindIndex(Function(N) String.Equals(N, Name, StringComparison.OrdinalIgnoreCase))
                                    If i < 0 Then Names.Add(Name) : Values.Add(Value) Else Values(i) = Value
                                End Sub
                Set_Value("Bill_Paym_Tran_No", New_Bill_No)
                Set_Value("Bill_Paym_No", Rec_Ref_No)
                Set_Value("Bill_Paym_Sess_Code", Sess_Code)
                If Val(Row("Bill_Paym_Ledger") & "") = 0 And (Val(Row("Bill_Paym_TenderType") & "") = TenderType.CreditSale Or Val(Row("Bill_Paym_TenderType") & "") = TenderType.DueBill) Then
                    Set_Value("Bill_Paym_Ledger", Cust_Code)
                End If
                Con.Execute_Params("Insert into Tran_Paym_Dtl (" & String.Join(", ", Names) & ") values (" &
                                   String.Join(", ", Enumerable.Range(0, Names.Count).Select(Function(i) "@P" & i)) & ")", Values.ToArray)
            Next
        Catch ex As Exception
            Return ex.Message
        End Try
        Return ""
    End Function

    ''' <summary>The coupon denominations of offline bill Prev_Bill_No under the new bill number. Returns "" or the error.</summary>
    Public Function Insert_Coupon_Denom_Offline(ByVal New_Bill_No As Long, ByVal Prev_Bill_No As Long, ByVal Dt As DataTable) As String
        Try
            If Dt Is Nothing Then Return ""
            For Each Row As DataRow In Dt.Select("Denom_Tran_No = " & Prev_Bill_No)
                Dim Names = (From C As DataColumn In Dt.Columns Select C.ColumnName).ToList
                Dim Values = (From C As DataColumn In Dt.Columns Select If(C.ColumnName.Equals("Denom_Tran_No", StringComparison.OrdinalIgnoreCase), CObj(New_Bill_No), Row(C))).ToArray
                Con.Execute_Params("Insert into Tran_Coupon_Denom_Dtl (" & String.Join(", ", Names) & ") values (" &
                                   String.Join(", ", Enumerable.Range(0, Names.Count).Select(Function(i) "@P" & i)) & ")", Values)
            Next
        Catch ex As Exception
            Return ex.Message
        End Try
        Return ""
    End Function
#End Region

End Module
