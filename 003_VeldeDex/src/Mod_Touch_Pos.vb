''' <summary>
''' The till's own helpers that its screens call beside 001's modules (the price formulas, barcode
''' lookup, ticket reload, print flag and online save are 001's ModSales_Shared): the dine-in customer, the insert column lists
''' of the session and delivery rows, and the offline bill's payment and coupon rows for the sync.
''' New SQL takes its values as parameters; the callers' own SQL stays as it is.
''' </summary>
Module Mod_Touch_Pos

#Region "Selling"
    ''' <summary>The dine-in customer of a reloaded ticket: its Mast_Customer row as Dinein_Bills_Cust.</summary>
    Public Sub CreateCusTable(ByVal Cust_Code As Long, ByVal Cust_Name As String)
        Con.Remove_DataTable("Dinein_Bills_Cust", True)
        If ChkOffline() Then
            ' Offline, the customer comes from the downloaded customer list (Fill_Cust_Hdr).
            Con.Add_DataTable(New DataView(Con_DataSet.Tables("Fill_Cust_Hdr"), "Cust_Code = " & Cust_Code, "", DataViewRowState.CurrentRows).ToTable("Dinein_Bills_Cust"))
            Exit Sub
        End If
        Con.Fill_DataSet_Params("Select * from Mast_Customer with (nolock) where Cust_Code = @P0", "Dinein_Bills_Cust", Cust_Code)
    End Sub
#End Region

#Region "Tickets"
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
