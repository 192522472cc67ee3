''' <summary>
''' One sale's head values and, one at a time, the values of a single line, written to Tran_Sales_Head,
''' Tran_Sales_Dtl and the salesman tables through the connection (and transaction) the caller supplies,
''' as the back office's Cls_Tran_* classes do. Each save returns "" on success or the error text;
''' values go as parameters. The touch till (Cls_Ticket), its offline sync (Mod_Offline) and the mobile service's tickets fill it.
''' </summary>
Public Class Cls_Tran_Sales
#Region "Property Declaration : Sales Head"
    ''' <summary>
    ''' Written as Bill_No in the head row and as SalesMan_Bill_No in both salesman rows.
    ''' Update_Sales_Head_Profit also matches Tran_Sales_Dtl rows on it, so a line's profit counts
    ''' only when its Sales_Dtl_No carries the same number.
    ''' </summary>
    Public Property Sales_Head_No As Long
    Public Property Sales_Head_RefNo As Long
    Public Property Sales_Head_Prefix As Integer
    Public Property Sales_Head_Order_Type As Integer
    Public Property Sales_Head_Table_No As Long
    Public Property Sales_Head_Steward_Code As Long
    Public Property Sales_Head_BookType As Integer
    Public Property Sales_Head_InvoiceType As Integer
    Public Property Sales_Head_BillType As Integer
    ''' <summary>
    ''' Date and time go as separate Date parameters, to Bill_Date and Bill_Time.
    ''' </summary>
    Public Property Sales_Head_Date As Date
    Public Property Sales_Head_Cust_Code As Long
    Public Property Sales_Head_Net_Amt As Double
    Public Property Sales_Head_Basic_Amt As Double
    Public Property Sales_Head_Item_Disc_Amt As Double
    Public Property Sales_Head_Item_Disc2_Amt As Double
    Public Property Sales_Head_Vat_Amt As Double
    Public Property Sales_Head_Cess_Amt As Double
    Public Property Sales_Head_OthCess_Amt As Double
    Public Property Sales_Head_Cash_Disc1_Perc As Double
    Public Property Sales_Head_Cash_Disc1_Amt As Double
    Public Property Sales_Head_Cash_Disc2_Perc As Double
    Public Property Sales_Head_Cash_Disc2_Amt As Double
    Public Property Sales_Head_Exchange_Disc_Amt As Double
    Public Property Sales_Head_Paym_SrvChrg_Amt As Double
    Public Property Sales_Head_Round_Off_Amt As Double
    Public Property Sales_Head_Redeem_Dis_Amt As Double
    Public Property Sales_Head_SrvTax_Perc As Double
    Public Property Sales_Head_SrvTax_Amt As Double
    Public Property Sales_Head_SrvChrg_Perc As Double
    Public Property Sales_Head_SrvChrg_Amt As Double
    Public Property Sales_Head_Packing_Amt As Double
    Public Property Sales_Head_Freight_Amt As Double
    Public Property Sales_Head_Total_Qty As Double
    Public Property Sales_Head_split_bno_pk As Long
    ''' <summary>
    ''' Insert_Row sets this to 1 on an offline save and nothing here clears it, so once set it
    ''' stays 1 for any later head row this object writes.
    ''' </summary>
    Public Property Sales_Head_Offline_Status As Integer
    Public Property Sales_Head_Time As Date
    Public Property Sales_Head_Status As Integer
    Public Property Sales_Head_Paym_Type As Integer
    Public Property Sales_Head_Paym_Cash_Tender As Double
    ''' <summary>
    ''' Tender and return are kept apart from Sales_Head_Cash_Amt and go to their own columns.
    ''' </summary>
    Public Property Sales_Head_Paym_Cash_Return As Double
    ''' <summary>The bill's cash (less the change handed back) and card tenders.</summary>
    Public Property Sales_Head_Cash_Amt As Double
    Public Property Sales_Head_Card_Amt As Double
    Public Property Sales_Head_Is_Compliment As Integer
    Public Property Sales_Head_Is_Printed As Integer
    Public Property Sales_Head_Price_DiffAmt As Double
    Public Property Sales_Head_Comp_Code As Integer
    Public Property Sales_Head_Loca_Code As Integer
    ''' <summary>
    ''' The only String head fields; unlike the numeric ones they start as Nothing rather than zero.
    ''' </summary>
    Public Property Sales_Head_User_ID As String
    Public Property Sales_Head_Ctr_Code As String
    ''' <summary>
    ''' Not in Head_Columns: only Insert_SalesMan_Header and Insert_SalesMan_Detail write it, as
    ''' SalesMan_Code.
    ''' </summary>
    Public Property Sales_Head_SalesMan As Long
    ''' <summary>Set when the bill comes from the offline sync; the row is the same.</summary>
    Public Property Sales_Head_Offline_Sync As Boolean
#End Region
#Region "Property Declaration : Sales Detail"
    ''' <summary>
    ''' The line's Bill_No; the head's number is not copied into it, so the caller sets both.
    ''' </summary>
    Public Property Sales_Dtl_No As Long
    ''' <summary>
    ''' Goes to Bill_Sno of the line and to SalesMan_Bill_Sno of Insert_SalesMan_Detail, so that
    ''' call writes the salesman row of whichever line is loaded at the time.
    ''' </summary>
    Public Property Sales_Dtl_Sno As Integer
    Public Property Sales_Dtl_Item_Code As Long
    Public Property Sales_Dtl_Item_Name As String
    ''' <summary>
    ''' Goes to the Bill_Batch_Code column; several detail columns differ in name from their
    ''' property, and Dtl_Columns is the only map between them.
    ''' </summary>
    Public Property Sales_Dtl_Tran_SumId As Long
    Public Property Sales_Dtl_Qty As Double
    Public Property Sales_Dtl_Free_Qty As Double
    Public Property Sales_Dtl_Void_Qty As Double
    Public Property Sales_Dtl_Selling As Double
    Public Property Sales_Dtl_Mast_Selling As Double
    Public Property Sales_Dtl_Mrp As Double
    Public Property Sales_Dtl_Formula_Id As Long
    Public Property Sales_Dtl_BasicAmt As Double
    Public Property Sales_Dtl_Item_Disc_Perc As Double
    Public Property Sales_Dtl_Item_Disc_Amt As Double
    Public Property Sales_Dtl_Item_Disc2_Perc As Double
    Public Property Sales_Dtl_Item_Disc2_Amt As Double
    Public Property Sales_Dtl_Cash_Disc1_Amt As Double
    Public Property Sales_Dtl_Cash_Disc2_Amt As Double
    Public Property Sales_Dtl_Vat_Perc As Double
    Public Property Sales_Dtl_Vat_Amt As Double
    Public Property Sales_Dtl_Cess_Perc As Double
    Public Property Sales_Dtl_Cess_Rate As Double
    Public Property Sales_Dtl_Cess_Amt As Double
    Public Property Sales_Dtl_OthCess_Perc As Double
    Public Property Sales_Dtl_OthCess_Amt As Double
    Public Property Sales_Dtl_Levy_Amt As Double
    ''' <summary>
    ''' Goes to Bill_Exchange_amt, the same column name the head uses for
    ''' Sales_Head_Exchange_Disc_Amt.
    ''' </summary>
    Public Property Sales_Dtl_Exchange_Disc_Amt As Double
    Public Property Sales_Dtl_Net_Amt As Double
    Public Property Sales_Dtl_Profit_Amt As Double
    Public Property Sales_Dtl_Taxable_PurcAmt As Double
    Public Property Sales_Dtl_Taxable_Selling As Double
    Public Property Sales_Dtl_Conv_Code As Long
    Public Property Sales_Dtl_Conv_Qty As Double
    Public Property Sales_Dtl_Cust_Offer As String
    Public Property Sales_Dtl_Offer_Code As Long
    Public Property Sales_Dtl_PriceLevel_Code As Long
    Public Property Sales_Dtl_Price_DiffAmt As Double
    Public Property Sales_Dtl_split_bno_pk As Long
    Public Property Sales_Dtl_Comp_Code As Integer
    Public Property Sales_Dtl_Loca_Code As Integer
    ''' <summary>A ticket line's order number, order time, void number (the save that voided it) and compliment flag.</summary>
    Public Property Sales_Dtl_Ord_No As Long
    Public Property Sales_Dtl_Ord_Time As Date
    Public Property Sales_Dtl_Is_Void As Integer
    Public Property Sales_Dtl_Is_Compliment As Integer
#End Region
#Region "Declaration"
    ''' <summary>The table's columns, each with the property that holds its value (Column=Property).</summary>
    Private Shared ReadOnly Head_Columns() As String = {"Bill_No=Sales_Head_No", "Bill_Ref_No=Sales_Head_RefNo", "Bill_Prefix=Sales_Head_Prefix", "Bill_Order_Type=Sales_Head_Order_Type", "Bill_Table_No=Sales_Head_Table_No", "Bill_Steward_Code=Sales_Head_Steward_Code", "Bill_Book_Type=Sales_Head_BookType", "Bill_Invoice_Type=Sales_Head_InvoiceType", "Bill_Type=Sales_Head_BillType", "Bill_Date=Sales_Head_Date", "Bill_Cust_Code=Sales_Head_Cust_Code", "Bill_Net_Amt=Sales_Head_Net_Amt", "Bill_Basic_Amt=Sales_Head_Basic_Amt", "Bill_Item_Disc_Amt=Sales_Head_Item_Disc_Amt", "Bill_Item_Disc2_Amt=Sales_Head_Item_Disc2_Amt", "Bill_Vat_Amt=Sales_Head_Vat_Amt", "Bill_Cess_Amt=Sales_Head_Cess_Amt", "Bill_OthCess_Amt=Sales_Head_OthCess_Amt", "Bill_Cash_Disc1_Perc=Sales_Head_Cash_Disc1_Perc", "Bill_Cash_Disc1_Amt=Sales_Head_Cash_Disc1_Amt", "Bill_Cash_Disc2_Perc=Sales_Head_Cash_Disc2_Perc", "Bill_Cash_Disc2_Amt=Sales_Head_Cash_Disc2_Amt", "Bill_Exchange_amt=Sales_Head_Exchange_Disc_Amt", "Bill_Paym_SrvChrg_Amt=Sales_Head_Paym_SrvChrg_Amt", "Bill_Round_Off_Amt=Sales_Head_Round_Off_Amt", "Bill_Redeem_Dis_amt=Sales_Head_Redeem_Dis_Amt", "Bill_SrvTax_Perc=Sales_Head_SrvTax_Perc", "Bill_SrvTax_Amt=Sales_Head_SrvTax_Amt", "Bill_SrvChrg_Perc=Sales_Head_SrvChrg_Perc", "Bill_SrvChrg_Amt=Sales_Head_SrvChrg_Amt", "Bill_Packing_Amt=Sales_Head_Packing_Amt", "Bill_Freight_Amt=Sales_Head_Freight_Amt", "Bill_Total_Qty=Sales_Head_Total_Qty", "Bill_Split_Bno_Pk=Sales_Head_split_bno_pk", "Bill_Offline_Status=Sales_Head_Offline_Status", "Bill_Time=Sales_Head_Time", "Bill_Status=Sales_Head_Status", "Bill_Paym_Type=Sales_Head_Paym_Type", "Bill_Paym_Cash_Tender=Sales_Head_Paym_Cash_Tender", "Bill_Paym_Cash_Return=Sales_Head_Paym_Cash_Return", "Bill_Cash_Amt=Sales_Head_Cash_Amt", "Bill_Card_Amt=Sales_Head_Card_Amt", "Bill_is_Compliment=Sales_Head_Is_Compliment", "Bill_is_Printed=Sales_Head_Is_Printed", "Bill_Price_DiffAmt=Sales_Head_Price_DiffAmt", "Bill_Comp=Sales_Head_Comp_Code", "Bill_Loca=Sales_Head_Loca_Code", "User_Id=Sales_Head_User_ID", "Ctr_Code=Sales_Head_Ctr_Code"}
    ''' <summary>
    ''' Same Column=Property form as Head_Columns. Each right-hand name is read by CallByName at
    ''' save time, so a name with no matching property raises an error that the save returns as its
    ''' text, not a compile error.
    ''' </summary>
    Private Shared ReadOnly Dtl_Columns() As String = {"Bill_No=Sales_Dtl_No", "Bill_Sno=Sales_Dtl_Sno", "Bill_Item_Code=Sales_Dtl_Item_Code", "Bill_Item_Name=Sales_Dtl_Item_Name", "Bill_Batch_Code=Sales_Dtl_Tran_SumId", "Bill_Qty=Sales_Dtl_Qty", "Bill_Free_Qty=Sales_Dtl_Free_Qty", "Bill_Void_Qty=Sales_Dtl_Void_Qty", "Bill_Selling=Sales_Dtl_Selling", "Bill_Mast_Selling=Sales_Dtl_Mast_Selling", "Bill_Mrp=Sales_Dtl_Mrp", "Bill_Formula_Id=Sales_Dtl_Formula_Id", "Bill_Basic_Amt=Sales_Dtl_BasicAmt", "Bill_Item_Disc_Perc=Sales_Dtl_Item_Disc_Perc", "Bill_Item_Disc_Amt=Sales_Dtl_Item_Disc_Amt", "Bill_Item_Disc2_Perc=Sales_Dtl_Item_Disc2_Perc", "Bill_Item_Disc2_Amt=Sales_Dtl_Item_Disc2_Amt", "Bill_Cash_Disc1_Amt=Sales_Dtl_Cash_Disc1_Amt", "Bill_Cash_Disc2_Amt=Sales_Dtl_Cash_Disc2_Amt", "Bill_Vat_Perc=Sales_Dtl_Vat_Perc", "Bill_Vat_Amt=Sales_Dtl_Vat_Amt", "Bill_Cess_Perc=Sales_Dtl_Cess_Perc", "Bill_Cess_Rate=Sales_Dtl_Cess_Rate", "Bill_Cess_Amt=Sales_Dtl_Cess_Amt", "Bill_OthCess_Perc=Sales_Dtl_OthCess_Perc", "Bill_OthCess_Amt=Sales_Dtl_OthCess_Amt", "Bill_Levy_Amt=Sales_Dtl_Levy_Amt", "Bill_Exchange_amt=Sales_Dtl_Exchange_Disc_Amt", "Bill_Net_Amt=Sales_Dtl_Net_Amt", "Bill_Profit_Amt=Sales_Dtl_Profit_Amt", "Bill_Taxable_PurcAmt=Sales_Dtl_Taxable_PurcAmt", "Bill_Taxable_Selling=Sales_Dtl_Taxable_Selling", "Bill_Conv_Code=Sales_Dtl_Conv_Code", "Bill_Conv_Qty=Sales_Dtl_Conv_Qty", "Bill_Cust_Offer=Sales_Dtl_Cust_Offer", "Bill_Offer_Code=Sales_Dtl_Offer_Code", "Bill_Pl_Code=Sales_Dtl_PriceLevel_Code", "Bill_Price_DiffAmt=Sales_Dtl_Price_DiffAmt", "Bill_Split_Bno_Pk=Sales_Dtl_split_bno_pk", "Bill_Comp=Sales_Dtl_Comp_Code", "Bill_Loca=Sales_Dtl_Loca_Code", "Bill_Ord_No=Sales_Dtl_Ord_No", "Bill_Ord_Time=Sales_Dtl_Ord_Time", "Bill_Is_Void=Sales_Dtl_Is_Void", "Bill_is_Compliment=Sales_Dtl_Is_Compliment"}
    ''' <summary>The columns each table has, read once: a row writes only the columns its table holds.</summary>
    Private Shared ReadOnly Table_Columns As New Dictionary(Of String, DataColumnCollection)(StringComparer.OrdinalIgnoreCase)
#End Region
#Region "Function : Adding Transactions"
    ''' <summary>The head row, to Tran_Sales_Head or (a ticket) Tran_Ticket_Head.</summary>
    Public Function Insert_Sales_Header(ByVal Con_Tran As ZendeNo.ClsConnection, Optional ByVal Table_Name As String = "Tran_Sales_Head") As String
        ' Any table name may be passed; on the online path, pairs whose column the table lacks are
        ' dropped, which lets Head_Columns name columns only some of these tables hold.
        Return Insert_Row(Con_Tran, Table_Name, Head_Columns)
    End Function

    ''' <summary>The line row, to Tran_Sales_Dtl or (a ticket) Tran_Ticket_Dtl.</summary>
    Public Function Insert_Sales_Detail(ByVal Con_Tran As ZendeNo.ClsConnection, Optional ByVal Table_Name As String = "Tran_Sales_Dtl") As String
        ' Writes only the line now loaded into the Sales_Dtl_ fields, so the caller loads and
        ' saves each line in turn.
        Return Insert_Row(Con_Tran, Table_Name, Dtl_Columns)
    End Function

    Public Function Insert_SalesMan_Header(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        ' Takes Sales_Head_No and Sales_Head_SalesMan; as with every row here, an offline save
        ' goes to Insert_Offline_Row instead.
        Return Insert_Row(Con_Tran, "Tran_SalesMan_Head", {"SalesMan_Bill_No=Sales_Head_No", "SalesMan_Code=Sales_Head_SalesMan"})
    End Function

    Public Function Insert_SalesMan_Detail(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        ' One row per line: the single Sales_Head_SalesMan value is repeated with each line's
        ' Sales_Dtl_Sno.
        Return Insert_Row(Con_Tran, "Tran_SalesMan_Dtl", {"SalesMan_Bill_No=Sales_Head_No", "SalesMan_Code=Sales_Head_SalesMan", "SalesMan_Bill_Sno=Sales_Dtl_Sno"})
    End Function

    ''' <summary>The bill's profit is the sum of its lines' profit.</summary>
    Public Function Update_Sales_Head_Profit(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Try
            ' The one value fills both @P0 markers. With lines of profit 12.5 and 7.5 the head
            ' gets 20; with no lines, isnull turns the empty sum into 0. Only Tran_Sales_Head and
            ' Tran_Sales_Dtl are touched, never the ticket tables, and there is no offline branch
            ' here.
            Con_Tran.Execute_Params("Update Tran_Sales_Head set Bill_Profit_Amt = (Select isnull(sum(Bill_Profit_Amt), 0) from Tran_Sales_Dtl where Bill_No = @P0) where Bill_No = @P0", Sales_Head_No)
        Catch ex As Exception
            ' Failures come back as text and nothing is rolled back here; the caller owns the
            ' transaction on Con_Tran.
            Return ex.Message
        End Try
        Return ""
    End Function

    ''' <summary>Inserts one row of Table_Name: each Column=Property pair gives a column and its value.</summary>
    Private Function Insert_Row(ByVal Con_Tran As ZendeNo.ClsConnection, ByVal Table_Name As String, ByVal Columns() As String) As String
        Try
            ' A sale taken offline goes to the offline copy of the table, marked offline, until the sync posts it.
            If ChkOffline() And Not Sales_Head_Offline_Sync Then
                ' Set before the values are read on the next line, so the head row itself carries
                ' Bill_Offline_Status 1.
                Sales_Head_Offline_Status = 1
                ' Here every pair is sent, unfiltered by Table_Columns, with names and values in
                ' the same order.
                Con_Tran.Insert_Offline_Row(Table_Name, Columns.Select(Function(C) C.Split("="c)(0)).ToArray, Columns.Select(Function(C) CallByName(Me, C.Split("="c)(1), CallType.Get)).ToArray)
                Return ""
            End If
            ' Shared and keyed without regard to case, so each table's columns are read from the
            ' database once per run, for all instances.
            If Not Table_Columns.ContainsKey(Table_Name) Then
                Con_Tran.Remove_DataTable("Columns_" & Table_Name, False)
                ' Top 0 returns no rows, only the column list, so the filled DataTable holds the
                ' schema alone.
                Con_Tran.Fill_DataSet_Params("Select top 0 * from " & Table_Name, "Columns_" & Table_Name)
                Table_Columns(Table_Name) = Con_Tran.Con_DataSet.Tables("Columns_" & Table_Name).Columns
            End If
            ' Pairs whose column the table lacks are dropped: if a table had no Bill_Ord_No
            ' column, that pair would go and the insert would carry the rest.
            Columns = Columns.Where(Function(C) Table_Columns(Table_Name).Contains(C.Split("="c)(0))).ToArray
            Dim Names = Columns.Select(Function(C) C.Split("="c)(0)).ToArray
            ' Names and Values keep the filtered order, so Values(i) belongs to Names(i).
            Dim Values = Columns.Select(Function(C) CallByName(Me, C.Split("="c)(1), CallType.Get)).ToArray
            ' Placeholders follow the same order: three names give "values (@P0, @P1, @P2)", with
            ' Values passed in that order.
            Con_Tran.Execute_Params("Insert into " & Table_Name & " (" & String.Join(", ", Names) & ") values (" &
                                    String.Join(", ", Enumerable.Range(0, Names.Length).Select(Function(i) "@P" & i)) & ")", Values)
        Catch ex As Exception
            ' The schema read, the property lookups and the insert all fail into here alike, each
            ' returning its message.
            Return ex.Message
        End Try
        ' "" also comes back from the offline branch, so a caller cannot tell from the result
        ' which path was taken.
        Return ""
    End Function
#End Region
End Class
