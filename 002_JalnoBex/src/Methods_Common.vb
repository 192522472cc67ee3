Imports Newtonsoft.Json

''' <summary>
''' The common methods the service's jobs call: the configuration it loads at start, the mobile job
''' ids (one request posted once), the ticket (KOT) grid rows, the sales order rows,
''' the stock job rows, the barcode lookups and the web report login (the ticket's save, reload and
''' print flag, the price formulas and the EAN lookup are 001's ModSales_Shared, shared with 003). Each insert returns "" on
''' success or the error text, as the back office's Cls_Tran_* inserts do; new SQL takes its values
''' as parameters.
''' </summary>
Module Methods_Common

    ''' <summary>The Tmp_Elvilin response that marks a job id as posted.</summary>
    Private Const Closed_Job_Response As String = "JOB CLOSED"

#Region "Shared with the back office"
    ''' <summary>The column list of a new customer's insert: the back office's customer screen's.</summary>
    Public Function Get_SqlCustomerMast() As String
        Return FrmCustomer.Get_SqlCustomerMast()
    End Function
#End Region

#Region "Configuration"
    ''' <summary>
    ''' The general settings of Mast_config the service's jobs read (round off, loyalty and print
    ''' options, the weighing-scale barcode layout): the back office's own loaders.
    ''' </summary>
    Public Sub Get_General_Cfg_Value()
        Try
            Get_Global_config_values()
            Get_BarCode_WeighingScale_Config_Variable_Details()
        Catch ex As Exception
            ShowErrorMsg("Methods_Common", "Get_General_Cfg_Value", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

#Region "Mobile job ids"
    ''' <summary>
    ''' A device posts each job once: "" when the job id of this device was not posted yet (or is
    ''' empty), else the message that stops the second post. Tran_Type is the transaction the job
    ''' posts, named in the message.
    ''' </summary>
    Public Function Check_JobId(ByVal Imei As String, ByVal JobId As String, ByVal Tran_Type As ClsTransaction.Transaction) As String
        Try
            If Trim(JobId & "") = "" Or Trim(JobId & "") = "0" Then Return ""
            Sql = "Select count(*) from Tmp_Elvilin with (nolock) where IMEI = @P0 and Job_Id = @P1 and Response = @P2"
            If Val(Con.GetValue_Params(Sql, Imei & "", JobId & "", Closed_Job_Response) & "") > 0 Then
                Return "Job " & JobId & " (" & Tran_Type.ToString & ") is already updated"
            End If
        Catch ex As Exception
            Return ex.Message
        End Try
        Return ""
    End Function

    ''' <summary>Marks the job id of this device as posted, once its data is committed.</summary>
    Public Function Close_JobId(ByVal Imei As String, ByVal JobId As String) As String
        Try
            If Trim(JobId & "") = "" Or Trim(JobId & "") = "0" Then Return ""
            Sql = "Insert into Tmp_Elvilin (IMEI, Job_Id, Bill_No, Table_No, Stw_Code, Response, TS) values (@P0, @P1, 0, 0, 0, @P2, getdate())"
            Con.Execute_Params(Sql, Imei & "", JobId & "", Closed_Job_Response)
        Catch ex As Exception
            Return ex.Message
        End Try
        Return ""
    End Function
#End Region

#Region "Tickets"
    ''' <summary>
    ''' Fills the item's columns of grid row Row from its master row (Item_Dv(0)): code, id, name,
    ''' tax and the formula (tax inclusive or exclusive); the caller sets quantity and rates.
    ''' </summary>
    Public Sub Fill_Item_Grid_Value(ByVal Grid As Bp_DataGridView, ByVal Item_Dv As DataView, ByVal Row As Integer, _
                                    ByVal Formula_Id_Incl As Integer, ByVal Formula_Id_Excl As Integer)
        If Item_Dv.Count = 0 Then Throw New Exception("Item not found in item master")
        Dim Item As DataRowView = Item_Dv(0)
        Dim Cols As DataColumnCollection = Item_Dv.Table.Columns
        With Grid
            .Item("Sno", Row).Value = Row + 1
            .Item("Code", Row).Value = Item("Item_Code") & ""
            .Item("UD_Id", Row).Value = Item("Item_Id") & ""
            .Item("Name", Row).Value = Item("Item_Name") & ""
            If Cols.Contains("Sal_Tax_Perc") Then .Item("Tax_Perc", Row).Value = Format(Val(Item("Sal_Tax_Perc") & ""), "#0.00")
            .Item("Formula_Id", Row).Value = If(Cols.Contains("Item_Tax_IE") AndAlso Val(Item("Item_Tax_IE") & "") = 1, Formula_Id_Excl, Formula_Id_Incl)
        End With
    End Sub

#End Region

#Region "Sales order"
    ''' <summary>The order head from the totals grid: 40 basic, 41 discount, 44 cash discount, 54 tax, 90 round off, 91 net, 109 quantity, 98 till, 110 user, 112 time.</summary>
    Public Function Insert_SalesOrd_Head(ByVal SalesOrd_Tran As Cls_Tran_SalesOrder, ByVal InvTotal As Bp_dataGridViewTotal, ByVal SalOrd_No As Long, _
                                         ByVal SalOrd_Ref_No As Long, ByVal SalOrd_Date As Date, ByVal Cust_Code As String, ByVal Advance_Amt As Double, _
                                         ByVal Note As String, ByVal Status As Integer, ByVal Comp_Code As Integer, ByVal Loca_Code As Integer) As String
        With SalesOrd_Tran
            .SalesOrd_Head_No = SalOrd_No
            .SalesOrd_Head_RefNo = SalOrd_Ref_No
            .SalesOrd_Head_Date = SalOrd_Date
            .SalesOrd_Head_Cust_Code = Val(Cust_Code)
            .SalesOrd_Head_Advance_Amt = Advance_Amt
            .SalesOrd_Head_Basic_Amt = Val(InvTotal.Item(1, 40).Value & "")
            .SalesOrd_Head_Item_Disc_Amt = Val(InvTotal.Item(1, 41).Value & "")
            .SalesOrd_Head_Cash_Disc1_Amt = Val(InvTotal.Item(1, 44).Value & "")
            .SalesOrd_Head_Vat_Amt = Val(InvTotal.Item(1, 54).Value & "")
            .SalesOrd_Head_Round_Off_Amt = Val(InvTotal.Item(1, 90).Value & "")
            .SalesOrd_Head_Net_Amt = Val(InvTotal.Item(1, 91).Value & "")
            .SalesOrd_Head_Total_Qty = Val(InvTotal.Item(1, 109).Value & "")
            .SalesOrd_Head_Paym_Type = If(Advance_Amt <> 0, "Advance", "")
            .SalesOrd_Head_Time = Format(If(IsDate(InvTotal.Item(1, 112).Value), CDate(InvTotal.Item(1, 112).Value), Now), "yyyy-MM-dd HH:mm:ss")
            .SalesOrd_Head_Note = Note
            .SalesOrd_Head_Status = Status
            .SalesOrd_Head_is_Online = 1
            .SalesOrd_Head_Comp_Code = Comp_Code
            .SalesOrd_Head_Loca_Code = Loca_Code
            .SalesOrd_Head_User_ID = InvTotal.Item(1, 110).Value & ""
            .SalesOrd_Head_Ctr_Code = InvTotal.Item(1, 98).Value & ""
            Return .Insert_SalesOrd_Header(Con)
        End With
    End Function

    ''' <summary>One order line from grid row Row, under order SalOrd_No.</summary>
    Public Function Insert_SalesOrd_Dtl(ByVal SalesOrd_Tran As Cls_Tran_SalesOrder, ByVal Row As DataGridViewRow, ByVal Row_Index As Integer, _
                                        ByVal SalOrd_No As Long, ByVal Status As Integer, ByVal PriceLevel_Code As Integer, _
                                        ByVal Comp_Code As Integer, ByVal Loca_Code As Integer) As String
        Dim C As Func(Of String, Double) = Function(Name) Val(Row.Cells(Name).Value & "")
        With SalesOrd_Tran
            .SalesOrd_Dtl_Tran_SumId = C("BatchSumId")
            .SalesOrd_Dtl_No = SalOrd_No
            .SalesOrd_Dtl_Sno = C("Sno")
            .SalesOrd_Dtl_Item_Code = C("Code")
            .SalesOrd_Dtl_Qty = C("Qty")
            .SalesOrd_Dtl_Selling = C("Rate")
            .SalesOrd_Dtl_Mast_Selling = C("Selling")
            .SalesOrd_Dtl_Mrp = C("Mrp")
            .SalesOrd_Dtl_Cust_Offer = ""
            .SalesOrd_Dtl_PriceLevel_Code = PriceLevel_Code
            .SalesOrd_Dtl_Formula_Id = C("Formula_Id")
            .SalesOrd_Dtl_BasicAmt = C("Amount")
            .SalesOrd_Dtl_Item_Disc_Perc = C("Item_Discount_Perc_1")
            .SalesOrd_Dtl_Item_Disc_Amt = C("Item_Discount_Amt_1")
            .SalesOrd_Dtl_Vat_Perc = C("Tax_Perc")
            .SalesOrd_Dtl_Vat_Amt = C("Tax_Amt")
            .SalesOrd_Dtl_Net_Amt = C("Net_Amt")
            .SalesOrd_Dtl_Comp_Code = Comp_Code
            .SalesOrd_Dtl_Loca_Code = Loca_Code
            Return .Insert_SalesOrd_Detail(Con)
        End With
    End Function
#End Region

#Region "Stock job"
    ''' <summary>One counted line of a stock job (Tran_Stkjob_Dtl) from grid row Row: the back office's insert.</summary>
    Public Function Insert_StockJob_Dtl(ByVal StockUpdt_Tran As Cls_Tran_StockUpdt, ByVal Row As DataGridViewRow, ByVal Job_No As Long, _
                                        ByVal Device_Code As Integer, ByVal User_Code As Integer) As String
        With StockUpdt_Tran
            .StkUpdt_Dtl_No = Job_No
            .StkUpdt_Dtl_Sno = Val(Row.Cells("Sno").Value & "")
            .StkUpdt_Dtl_Tran_Sum_Id = Val(Row.Cells("BatchSumId").Value & "")
            .StkUpdt_Dtl_Item_Code = Val(Row.Cells("Code").Value & "")
            .StkUpdt_Dtl_Phy_Stock = Val(Row.Cells("Qty").Value & "")
            .StkUpdt_Dtl_Cur_Stock = Val(Row.Cells("Stock").Value & "")
            .StkUpdt_Dtl_Adj_Stock = 0
            .StkUpdt_Head_Ctr_Code = Device_Code.ToString
            .StkUpdt_Head_User_ID = User_Code.ToString
            Return .Insert_StkJob_Stkupdt_Insert_Dtl(Con)
        End With
    End Function

    ''' <summary>The head of a stock job (Tran_Stkjob_Head), for a direct stock taking from the device: the back office's insert.</summary>
    Public Function Insert_Stkjob_Head(ByVal StockUpdt_Tran As Cls_Tran_StockUpdt, ByVal Job_No As Long, ByVal Job_Name As String, _
                                       ByVal StockUpdt_No As Long, ByVal Job_Date As Date, ByVal Comp_Code As Integer, ByVal Loca_Code As Integer) As String
        With StockUpdt_Tran
            .Mob_Stkupdt_No = Job_No
            .Mob_Stkupdt_DAte = Job_Date
            .Mob_Stkupdt_Name = Job_Name
            .StkUpdt_Head_Comp_Code = Comp_Code
            .StkUpdt_Head_Loca_Code = Loca_Code
            Return .Insert_StkJob_Stkupdt_Insert_Head(Con)
        End With
    End Function

    ''' <summary>The stock update head (Tran_StkUpdt_Head) that posts a stock job: the back office's insert.</summary>
    Public Function Insert_StockUpdt_Head(ByVal StockUpdt_Tran As Cls_Tran_StockUpdt, ByVal Updt_Date As Date, ByVal Book_Type As Integer, _
                                          ByVal Is_Real_Time As Integer, ByVal Job_No As Long, ByVal StockUpdt_No As Long, ByVal Voucher_No As Long, _
                                          ByVal Comp_Code As Integer, ByVal Loca_Code As Integer) As String
        With StockUpdt_Tran
            .StkUpdt_Head_No = StockUpdt_No
            .StkUpdt_Head_RefNo = Voucher_No
            .StkUpdt_Head_JobId = Job_No
            .StkUpdt_Head_BookType = Book_Type
            .StkUpdt_Head_Date = Updt_Date
            .StkUpdt_Head_Comp_Code = Comp_Code
            .StkUpdt_Head_Loca_Code = Loca_Code
            .StkUpdt_Head_RealTimeUpdate = Is_Real_Time
            .StkUpdt_Head_User_ID = Login_Id & ""
            .StkUpdt_Head_Ctr_Code = Till_Name & ""
            Return .Insert_StockUpdate_Header(Con)
        End With
    End Function
#End Region

#Region "Barcodes"
    ''' <summary>"ZZ" + number: the item, batch and selling of that value in Mast_iBarCode; the item code, or 0.</summary>
    Public Function Check_iBarCode(ByVal Cell_Data As String, ByVal Var As Cls_Variable) As Long
        Sql = "Select ibar_Item_Code, ibar_Batch_Code, ibar_Selling from Mast_iBarCode with (nolock) where ibar_barcode_value = @P0"
        Con.Remove_DataTable("Scan_iBarCode", False)
        Con.Fill_DataSet_Params(Sql, "Scan_iBarCode", Val(Mid(Cell_Data, 3)))
        For Each Row As DataRow In Con_DataSet.Tables("Scan_iBarCode").Rows
            Var.Var_Scanned_ItemCode = Row("ibar_Item_Code") & ""
            Var.Var_Scanned_BatchSum = Val(Row("ibar_Batch_Code") & "")
            Var.Var_Scanned_Weighing_Scale_Rate = Row("ibar_Selling") & ""
            Return Val(Var.Var_Scanned_ItemCode)
        Next
        Return 0
    End Function

    ''' <summary>A tag code: the item whose Item_Id is the scanned text; the item code, or 0.</summary>
    Public Function Check_TagCode(ByVal Cell_Data As String, ByVal Var As Cls_Variable) As Long
        Dim Code As Object = Con.GetValue_Params("Select top 1 Item_Code from Mast_Item with (nolock) where Item_Id = @P0", Cell_Data)
        If Code Is Nothing OrElse IsDBNull(Code) Then Return 0
        Var.Var_Scanned_ItemCode = Code.ToString
        Return Val(Code)
    End Function
#End Region

#Region "Web report"
    ''' <summary>The web report's sign-in: the user's row when the id is active and the password (or PIN) fits.</summary>
    Public Function WebReport_Login(ByVal User_Id As String, ByVal Password As String) As String
        Try
            Con.Remove_DataTable("WebReport_Login")
            Con.Fill_DataSet_Sp("Sp_Eze_GetUser", "WebReport_Login", "@id", "varchar", User_Id)
            Dim Dv As New DataView(Con.Con_DataSet.Tables("WebReport_Login"), "", "", DataViewRowState.CurrentRows)
            If Dv.Count = 0 Then Throw New Exception("User Id not found ...")
            For Each Row As DataRowView In Dv
                If Val(Row("user_status") & "") = 0 Then Throw New Exception("In-Active user ...")
            Next
            For Each Row As DataRowView In Dv
                If Row("User_Password") & "" = Password Or Row("User_Pin") & "" = Password Then
                    Return JsonConvert.SerializeObject(Dv.ToTable.Select("", "").Where(Function(R) R("User_Password") & "" = Password Or R("User_Pin") & "" = Password).CopyToDataTable)
                End If
            Next
            Throw New Exception("Incorrect password ...")
        Catch ex As Exception
            Return RunTimeErrorMsg & ex.Message
        End Try
    End Function
#End Region

End Module
