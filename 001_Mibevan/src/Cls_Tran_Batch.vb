''' <summary>
''' The stock of an item by batch: one Mast_Item_Batch row (the batch summary: item, MRP, selling
''' price, variant, batch no and dates, current stock) and its Mast_Item_Batch_Dtl rows (one per
''' receipt: cost, taxes, margins, received and current quantity). Set the Batch_Head_* or
''' Batch_Dtl_* values, then call a method; each returns "" or the error text, as the other
''' Cls_Tran_* classes do, on the caller's connection and transaction.
''' </summary>
Public Class Cls_Tran_Batch

#Region "Batch summary (Mast_Item_Batch)"
    ''' <summary>
    ''' Set by Find_Batch_Summary_Code to the matched or newly numbered summary. Update_Batch_Header
    ''' takes its code as a parameter and does not read this field.
    ''' </summary>
    Private Prop_Batch_Head_Code As Long
    ''' <summary>
    ''' The item of the summary. It is part of the match key in Find_Batch_Summary_Code, and it is
    ''' the only filter when Update_Batch_Header looks up the item's latest batch.
    ''' </summary>
    Private Prop_Batch_Head_Item_Code As Long
    Private Prop_Batch_Head_ItemType As Integer
    ''' <summary>
    ''' MRP and selling price are both part of the match key, so a new price yields a new summary
    ''' row unless Update_Batch_Header is called with its flags set.
    ''' </summary>
    Private Prop_Batch_Head_Mrp As Double
    Private Prop_Batch_Head_Selling As Double
    Private Prop_Batch_Head_Variant_Code As Long
    ''' <summary>
    ''' Compared against isnull(Batch_Batch_No, '') in the match, so a stored null batch number is
    ''' treated as empty.
    ''' </summary>
    Private Prop_Batch_Head_Batch_No As String = ""
    ''' <summary>
    ''' Matched by plain equality in Find_Batch_Summary_Code, so a row whose stored expiry is null
    ''' never matches. Update_Batch_Header writes it only when Update_Exp_Dt is set.
    ''' </summary>
    Private Prop_Batch_Head_Exp_Dt As Date
    ''' <summary>
    ''' Written only when Find_Batch_Summary_Code inserts a new summary; no update here changes it.
    ''' </summary>
    Private Prop_Batch_Head_Pkd_Dt As Date
    ''' <summary>
    ''' A quantity to move, not a stock level. Updates add StockPlusMinus times this value: with -1
    ''' and 5 the batch stock drops by 5, and a new summary starts at the same signed amount.
    ''' </summary>
    Private Prop_Batch_Head_Cur_Stock As Double
    ''' <summary>
    ''' Cust_Off, its SQ and FQ, and Stock_Class are written only on insert of a new summary; they
    ''' are not part of the match.
    ''' </summary>
    Private Prop_Batch_Head_Cust_Off As String = ""
    Private Prop_Batch_Head_Cust_Off_SQ As Double
    Private Prop_Batch_Head_Cust_Off_FQ As Double
    Private Prop_Batch_Head_Stock_Class As Integer
    ''' <summary>
    ''' Part of the match key and of the insert, so summaries with different book types are kept
    ''' apart even for the same item and price.
    ''' </summary>
    Private Prop_Batch_Head_Book_type As Integer
    Private Prop_Batch_Head_Selling_Type As Integer
    ''' <summary>
    ''' Sign applied to Batch_Head_Cur_Stock by both summary updates (1 adds, -1 takes away). Left
    ''' at its default 0, every move is zero and a new summary starts at 0 stock.
    ''' </summary>
    Private Prop_Batch_Head_StockPlusMinus As Integer
    Private Prop_Batch_Head_Allow_Neg_Stock As Integer
    ''' <summary>
    ''' Company and location default to 1. Both are part of the match and of the insert.
    ''' </summary>
    Private Prop_Batch_Head_Comp_Code As Integer = 1
    Private Prop_Batch_Head_Loca_Code As Integer = 1

    Public Property Batch_Head_Code As Long
        Get
            Return Prop_Batch_Head_Code
        End Get
        Set(ByVal value As Long)
            Prop_Batch_Head_Code = value
        End Set
    End Property
    Public Property Batch_Head_Item_Code As Long
        Get
            Return Prop_Batch_Head_Item_Code
        End Get
        Set(ByVal value As Long)
            Prop_Batch_Head_Item_Code = value
        End Set
    End Property
    Public Property Batch_Head_ItemType As Integer
        Get
            Return Prop_Batch_Head_ItemType
        End Get
        Set(ByVal value As Integer)
            Prop_Batch_Head_ItemType = value
        End Set
    End Property
    Public Property Batch_Head_Mrp As Double
        Get
            Return Prop_Batch_Head_Mrp
        End Get
        Set(ByVal value As Double)
            Prop_Batch_Head_Mrp = value
        End Set
    End Property
    Public Property Batch_Head_Selling As Double
        Get
            Return Prop_Batch_Head_Selling
        End Get
        Set(ByVal value As Double)
            Prop_Batch_Head_Selling = value
        End Set
    End Property
    Public Property Batch_Head_Variant_Code As Long
        Get
            Return Prop_Batch_Head_Variant_Code
        End Get
        Set(ByVal value As Long)
            Prop_Batch_Head_Variant_Code = value
        End Set
    End Property
    Public Property Batch_Head_Batch_No As String
        Get
            Return Prop_Batch_Head_Batch_No
        End Get
        Set(ByVal value As String)
            Prop_Batch_Head_Batch_No = value
        End Set
    End Property
    Public Property Batch_Head_Exp_Dt As Date
        Get
            Return Prop_Batch_Head_Exp_Dt
        End Get
        Set(ByVal value As Date)
            Prop_Batch_Head_Exp_Dt = value
        End Set
    End Property
    Public Property Batch_Head_Pkd_Dt As Date
        Get
            Return Prop_Batch_Head_Pkd_Dt
        End Get
        Set(ByVal value As Date)
            Prop_Batch_Head_Pkd_Dt = value
        End Set
    End Property
    ''' <summary>
    ''' Read as the magnitude of the stock move in Find_Batch_Summary_Code and Update_Batch_Header.
    ''' </summary>
    Public Property Batch_Head_Cur_Stock As Double
        Get
            Return Prop_Batch_Head_Cur_Stock
        End Get
        Set(ByVal value As Double)
            Prop_Batch_Head_Cur_Stock = value
        End Set
    End Property
    Public Property Batch_Head_Cust_Off As String
        Get
            Return Prop_Batch_Head_Cust_Off
        End Get
        Set(ByVal value As String)
            Prop_Batch_Head_Cust_Off = value
        End Set
    End Property
    Public Property Batch_Head_Cust_Off_SQ As Double
        Get
            Return Prop_Batch_Head_Cust_Off_SQ
        End Get
        Set(ByVal value As Double)
            Prop_Batch_Head_Cust_Off_SQ = value
        End Set
    End Property
    Public Property Batch_Head_Cust_Off_FQ As Double
        Get
            Return Prop_Batch_Head_Cust_Off_FQ
        End Get
        Set(ByVal value As Double)
            Prop_Batch_Head_Cust_Off_FQ = value
        End Set
    End Property
    Public Property Batch_Head_Stock_Class As Integer
        Get
            Return Prop_Batch_Head_Stock_Class
        End Get
        Set(ByVal value As Integer)
            Prop_Batch_Head_Stock_Class = value
        End Set
    End Property
    Public Property Batch_Head_Book_type As Integer
        Get
            Return Prop_Batch_Head_Book_type
        End Get
        Set(ByVal value As Integer)
            Prop_Batch_Head_Book_type = value
        End Set
    End Property
    Public Property Batch_Head_Selling_Type As Integer
        Get
            Return Prop_Batch_Head_Selling_Type
        End Get
        Set(ByVal value As Integer)
            Prop_Batch_Head_Selling_Type = value
        End Set
    End Property
    ''' <summary>
    ''' The direction multiplier for the summary stock move; see its field.
    ''' </summary>
    Public Property Batch_Head_StockPlusMinus As Integer
        Get
            Return Prop_Batch_Head_StockPlusMinus
        End Get
        Set(ByVal value As Integer)
            Prop_Batch_Head_StockPlusMinus = value
        End Set
    End Property
    Public Property Batch_Head_Allow_Neg_Stock As Integer
        Get
            Return Prop_Batch_Head_Allow_Neg_Stock
        End Get
        Set(ByVal value As Integer)
            Prop_Batch_Head_Allow_Neg_Stock = value
        End Set
    End Property
    Public Property Batch_Head_Comp_Code As Integer
        Get
            Return Prop_Batch_Head_Comp_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Batch_Head_Comp_Code = value
        End Set
    End Property
    Public Property Batch_Head_Loca_Code As Integer
        Get
            Return Prop_Batch_Head_Loca_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Batch_Head_Loca_Code = value
        End Set
    End Property
#End Region

#Region "Batch detail (Mast_Item_Batch_Dtl)"
    ''' <summary>
    ''' The key of the detail row. Insert_Batch_Detail writes it as given and does not number it.
    ''' Update_Batch_Detail_Process overwrites it with the batch's latest detail row.
    ''' </summary>
    Private Prop_Batch_Dtl_Code As Long
    ''' <summary>
    ''' The summary this detail row belongs to. Update_Batch_Detail_Process uses it to find the
    ''' latest detail row.
    ''' </summary>
    Private Prop_Batch_Dtl_Batch_Code As Long
    Private Prop_Batch_Dtl_Item_Code As Long
    Private Prop_Batch_Dtl_ItemType As Integer
    ''' <summary>
    ''' Type, date, number, reference and serial identify the transaction line that made the
    ''' receipt. They are only written on insert.
    ''' </summary>
    Private Prop_Batch_Dtl_Tran_Type As Integer
    Private Prop_Batch_Dtl_Tran_Dt As Date
    Private Prop_Batch_Dtl_Tran_No As Long
    Private Prop_Batch_Dtl_Tran_RefNo As Long
    Private Prop_Batch_Dtl_Tran_Sno As Integer
    ''' <summary>
    ''' On insert with Own_Stock it is added to Free_Qty to make the opening stock. In
    ''' Update_Batch_Detail it is the quantity moved, signed by Batch_Dtl_StockPlusMinus.
    ''' </summary>
    Private Prop_Batch_Dtl_Recd_Qty As Double
    Private Prop_Batch_Dtl_Free_Qty As Double
    ''' <summary>
    ''' Written as the row's stock only when Insert_Batch_Detail is called without Own_Stock, and
    ''' then without any sign applied.
    ''' </summary>
    Private Prop_Batch_Dtl_Cur_Stock As Double
    Private Prop_Batch_Dtl_Profit As Double
    Private Prop_Batch_Dtl_ROI As Double
    Private Prop_Batch_Dtl_Pur_Cost As Double
    Private Prop_Batch_Dtl_Pur_Taxable As Double
    Private Prop_Batch_Dtl_Pur_Tax_Amt As Double
    ''' <summary>
    ''' Not a column of the insert. Update_Batch_Detail_Process fills it from the chosen row's
    ''' BatchDtl_Pur_Taxable.
    ''' </summary>
    Private Prop_Batch_Dtl_Pur_Taxable_Amt As Double
    Private Prop_Batch_Dtl_Sal_Taxable As Double
    Private Prop_Batch_Dtl_Sal_Tax_Amt As Double
    ''' <summary>
    ''' Sign for the detail stock moves: it multiplies Recd plus Free on an Own_Stock insert and
    ''' Recd_Qty on updates.
    ''' </summary>
    Private Prop_Batch_Dtl_StockPlusMinus As Integer
    ''' <summary>
    ''' Company and location of the detail row, both defaulting to 1.
    ''' </summary>
    Private Prop_Batch_Dtl_Comp_Code As Integer = 1
    Private Prop_Batch_Dtl_Loca_Code As Integer = 1

    ''' <summary>
    ''' Read by both detail updates as the row to change.
    ''' </summary>
    Public Property Batch_Dtl_Code As Long
        Get
            Return Prop_Batch_Dtl_Code
        End Get
        Set(ByVal value As Long)
            Prop_Batch_Dtl_Code = value
        End Set
    End Property
    Public Property Batch_Dtl_Batch_Code As Long
        Get
            Return Prop_Batch_Dtl_Batch_Code
        End Get
        Set(ByVal value As Long)
            Prop_Batch_Dtl_Batch_Code = value
        End Set
    End Property
    Public Property Batch_Dtl_Item_Code As Long
        Get
            Return Prop_Batch_Dtl_Item_Code
        End Get
        Set(ByVal value As Long)
            Prop_Batch_Dtl_Item_Code = value
        End Set
    End Property
    Public Property Batch_Dtl_ItemType As Integer
        Get
            Return Prop_Batch_Dtl_ItemType
        End Get
        Set(ByVal value As Integer)
            Prop_Batch_Dtl_ItemType = value
        End Set
    End Property
    Public Property Batch_Dtl_Tran_Type As Integer
        Get
            Return Prop_Batch_Dtl_Tran_Type
        End Get
        Set(ByVal value As Integer)
            Prop_Batch_Dtl_Tran_Type = value
        End Set
    End Property
    Public Property Batch_Dtl_Tran_Dt As Date
        Get
            Return Prop_Batch_Dtl_Tran_Dt
        End Get
        Set(ByVal value As Date)
            Prop_Batch_Dtl_Tran_Dt = value
        End Set
    End Property
    Public Property Batch_Dtl_Tran_No As Long
        Get
            Return Prop_Batch_Dtl_Tran_No
        End Get
        Set(ByVal value As Long)
            Prop_Batch_Dtl_Tran_No = value
        End Set
    End Property
    Public Property Batch_Dtl_Tran_RefNo As Long
        Get
            Return Prop_Batch_Dtl_Tran_RefNo
        End Get
        Set(ByVal value As Long)
            Prop_Batch_Dtl_Tran_RefNo = value
        End Set
    End Property
    Public Property Batch_Dtl_Tran_Sno As Integer
        Get
            Return Prop_Batch_Dtl_Tran_Sno
        End Get
        Set(ByVal value As Integer)
            Prop_Batch_Dtl_Tran_Sno = value
        End Set
    End Property
    ''' <summary>
    ''' The quantity that Update_Batch_Detail and Update_Batch_Detail_Process move.
    ''' </summary>
    Public Property Batch_Dtl_Recd_Qty As Double
        Get
            Return Prop_Batch_Dtl_Recd_Qty
        End Get
        Set(ByVal value As Double)
            Prop_Batch_Dtl_Recd_Qty = value
        End Set
    End Property
    Public Property Batch_Dtl_Free_Qty As Double
        Get
            Return Prop_Batch_Dtl_Free_Qty
        End Get
        Set(ByVal value As Double)
            Prop_Batch_Dtl_Free_Qty = value
        End Set
    End Property
    Public Property Batch_Dtl_Cur_Stock As Double
        Get
            Return Prop_Batch_Dtl_Cur_Stock
        End Get
        Set(ByVal value As Double)
            Prop_Batch_Dtl_Cur_Stock = value
        End Set
    End Property
    Public Property Batch_Dtl_Profit As Double
        Get
            Return Prop_Batch_Dtl_Profit
        End Get
        Set(ByVal value As Double)
            Prop_Batch_Dtl_Profit = value
        End Set
    End Property
    Public Property Batch_Dtl_ROI As Double
        Get
            Return Prop_Batch_Dtl_ROI
        End Get
        Set(ByVal value As Double)
            Prop_Batch_Dtl_ROI = value
        End Set
    End Property
    Public Property Batch_Dtl_Pur_Cost As Double
        Get
            Return Prop_Batch_Dtl_Pur_Cost
        End Get
        Set(ByVal value As Double)
            Prop_Batch_Dtl_Pur_Cost = value
        End Set
    End Property
    Public Property Batch_Dtl_Pur_Taxable As Double
        Get
            Return Prop_Batch_Dtl_Pur_Taxable
        End Get
        Set(ByVal value As Double)
            Prop_Batch_Dtl_Pur_Taxable = value
        End Set
    End Property
    Public Property Batch_Dtl_Pur_Tax_Amt As Double
        Get
            Return Prop_Batch_Dtl_Pur_Tax_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Batch_Dtl_Pur_Tax_Amt = value
        End Set
    End Property
    ''' <summary>
    ''' Output of Update_Batch_Detail_Process, not an input of any insert or update.
    ''' </summary>
    Public Property Batch_Dtl_Pur_Taxable_Amt As Double
        Get
            Return Prop_Batch_Dtl_Pur_Taxable_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Batch_Dtl_Pur_Taxable_Amt = value
        End Set
    End Property
    Public Property Batch_Dtl_Sal_Taxable As Double
        Get
            Return Prop_Batch_Dtl_Sal_Taxable
        End Get
        Set(ByVal value As Double)
            Prop_Batch_Dtl_Sal_Taxable = value
        End Set
    End Property
    Public Property Batch_Dtl_Sal_Tax_Amt As Double
        Get
            Return Prop_Batch_Dtl_Sal_Tax_Amt
        End Get
        Set(ByVal value As Double)
            Prop_Batch_Dtl_Sal_Tax_Amt = value
        End Set
    End Property
    Public Property Batch_Dtl_StockPlusMinus As Integer
        Get
            Return Prop_Batch_Dtl_StockPlusMinus
        End Get
        Set(ByVal value As Integer)
            Prop_Batch_Dtl_StockPlusMinus = value
        End Set
    End Property
    Public Property Batch_Dtl_Comp_Code As Integer
        Get
            Return Prop_Batch_Dtl_Comp_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Batch_Dtl_Comp_Code = value
        End Set
    End Property
    Public Property Batch_Dtl_Loca_Code As Integer
        Get
            Return Prop_Batch_Dtl_Loca_Code
        End Get
        Set(ByVal value As Integer)
            Prop_Batch_Dtl_Loca_Code = value
        End Set
    End Property
#End Region

#Region "Updates"
    ''' <summary>
    ''' The batch summary of the item with this MRP, selling price, variant, batch no, expiry and
    ''' book type: an existing one takes Batch_Head_Cur_Stock (in the Batch_Head_StockPlusMinus
    ''' direction); else a new one is made with that stock under the next 'Batch Sum' number. The
    ''' code is left in Batch_Head_Code.
    ''' </summary>
    Public Function Find_Batch_Summary_Code(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        ' Any database error is returned as its message instead of thrown, so the caller must
        ' check for a non-empty result on its own transaction.
        Try
            ' max(Batch_Code) picks the newest summary when several rows share the key. isnull
            ' lets a null variant match code 0 and a null batch number match an empty one.
            Dim Found As Object = Con_Tran.GetValue_Params("Select max(Batch_Code) from Mast_Item_Batch where Batch_Item_Code = @P0 and Batch_Mrp = @P1 and Batch_Selling = @P2" &
                " and isnull(Batch_Variant_Code, 0) = @P3 and isnull(Batch_Batch_No, '') = @P4 and Batch_Exp_Dt = @P5 and Batch_Book_Type = @P6 and Batch_Comp = @P7 and Batch_Loca = @P8",
                Batch_Head_Item_Code, Batch_Head_Mrp, Batch_Head_Selling, Batch_Head_Variant_Code, Batch_Head_Batch_No, Batch_Head_Exp_Dt, Batch_Head_Book_type, Batch_Head_Comp_Code, Batch_Head_Loca_Code)
            ' No match gives Nothing, and Val(Nothing & "") is 0, so that case falls through to
            ' creating a new summary.
            If Val(Found & "") > 0 Then
                Batch_Head_Code = Val(Found & "")
                ' The match already fixed MRP, selling price and expiry, so all three flags are
                ' False and only the stock moves.
                Return Update_Batch_Header(Con_Tran, Batch_Head_Code, False, False, False)
            End If
            ' The counter is bumped before it is read, on the same connection and transaction, so
            ' the number read back is the one just taken. If no 'Batch Sum' row exists, the update
            ' changes nothing, the read gives Nothing and Val gives code 0.
            Con_Tran.Execute_Params("Update Ref_Number set Ref_Number = isnull(Ref_Number, 0) + 1 where Ref_Type = @P0", "Batch Sum")
            Batch_Head_Code = Val(Con_Tran.GetValue_Params("Select Ref_Number from Ref_Number where Ref_Type = @P0", "Batch Sum") & "")
            ' The new summary gets status 1 and the signed stock as its opening value. For
            ' example, StockPlusMinus 1 and Cur_Stock 12 insert a stock of 12, while -1 and 12
            ' insert -12.
            Con_Tran.Execute_Params("Insert into Mast_Item_Batch (Batch_Code, Batch_Item_Code, Batch_Mrp, Batch_Selling, Batch_Variant_Code, Batch_Batch_No" &
                ", Batch_Exp_Dt, Batch_Pkd_Dt, Batch_Cust_Off, Batch_Cust_Off_SQ, Batch_Cust_Off_FQ, Batch_Stock_Class, Batch_Book_Type, Batch_Cur_Stock" &
                ", Batch_Status, Batch_Comp, Batch_Loca, Ts) values (@P0, @P1, @P2, @P3, @P4, @P5, @P6, @P7, @P8, @P9, @P10, @P11, @P12, @P13, 1, @P14, @P15, getdate())",
                Batch_Head_Code, Batch_Head_Item_Code, Batch_Head_Mrp, Batch_Head_Selling, Batch_Head_Variant_Code, Batch_Head_Batch_No,
                Batch_Head_Exp_Dt, Batch_Head_Pkd_Dt, Batch_Head_Cust_Off, Batch_Head_Cust_Off_SQ, Batch_Head_Cust_Off_FQ, Batch_Head_Stock_Class,
                Batch_Head_Book_type, Batch_Head_StockPlusMinus * Batch_Head_Cur_Stock, Batch_Head_Comp_Code, Batch_Head_Loca_Code)
            ' Empty text means success; every path that reaches here has run its update or insert.
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Moves the stock of batch summary Batch_Code (0: the item's latest batch) by
    ''' Batch_Head_Cur_Stock in the Batch_Head_StockPlusMinus direction; the flags also write the
    ''' MRP, the selling price and the expiry date.
    ''' </summary>
    Public Function Update_Batch_Header(ByVal Con_Tran As ZendeNo.ClsConnection, ByVal Batch_Code As Long, ByVal Update_Mrp As Boolean,
                                        ByVal Update_Selling As Boolean, ByVal Update_Exp_Dt As Boolean) As String
        Try
            ' Code 0 means the item's newest summary, by highest code. An item with no summary
            ' yields 0, the update then matches no row, and "" is still returned.
            If Batch_Code = 0 Then Batch_Code = Val(Con_Tran.GetValue_Params("Select max(Batch_Code) from Mast_Item_Batch where Batch_Item_Code = @P0", Batch_Head_Item_Code) & "")
            ' isnull makes a null stock count as 0 before the signed quantity in @P1 is added.
            Dim Sql_Set As String = "Batch_Cur_Stock = isnull(Batch_Cur_Stock, 0) + @P1"
            ' Parameters @P2 to @P4 are always passed in fixed positions, and each flag only adds
            ' its clause. For example, only Update_Selling gives "…+ @P1, Batch_Selling = @P3"
            ' with @P2 and @P4 unused.
            If Update_Mrp Then Sql_Set &= ", Batch_Mrp = @P2"
            If Update_Selling Then Sql_Set &= ", Batch_Selling = @P3"
            If Update_Exp_Dt Then Sql_Set &= ", Batch_Exp_Dt = @P4"
            ' CObj gives the If an Object result. Without it the Nothing branch would become
            ' Date's default value instead of a null parameter.
            Con_Tran.Execute_Params("Update Mast_Item_Batch set " & Sql_Set & ", Ts = getdate() where Batch_Code = @P0",
                Batch_Code, Batch_Head_StockPlusMinus * Batch_Head_Cur_Stock, Batch_Head_Mrp, Batch_Head_Selling, If(Update_Exp_Dt, CObj(Batch_Head_Exp_Dt), Nothing))
            ' Success, whether or not a row matched Batch_Code.
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Writes the Mast_Item_Batch_Dtl row Batch_Dtl_Code of this receipt. With Own_Stock its
    ''' current stock is the received plus free quantity (in the Batch_Dtl_StockPlusMinus
    ''' direction), else Batch_Dtl_Cur_Stock.
    ''' </summary>
    Public Function Insert_Batch_Detail(ByVal Con_Tran As ZendeNo.ClsConnection, ByVal Own_Stock As Boolean) As String
        Try
            ' With Own_Stock and StockPlusMinus 1, receiving 10 plus 2 free starts the row at 12;
            ' with -1 it starts at -12. Without Own_Stock the given Batch_Dtl_Cur_Stock is used
            ' unsigned.
            Dim Stock As Double = If(Own_Stock, Batch_Dtl_StockPlusMinus * (Batch_Dtl_Recd_Qty + Batch_Dtl_Free_Qty), Batch_Dtl_Cur_Stock)
            ' ItemType, StockPlusMinus and Pur_Taxable_Amt are not columns here, and Ts is set by
            ' the server clock.
            Con_Tran.Execute_Params("Insert into Mast_Item_Batch_Dtl (BatchDtl_Code, BatchDtl_Batch_Code, BatchDtl_Item_Code, BatchDtl_Tran_Type, BatchDtl_Tran_Dt" &
                ", BatchDtl_Tran_No, BatchDtl_Tran_RefNo, BatchDtl_Tran_Sno, BatchDtl_Recd_Qty, BatchDtl_Free_Qty, BatchDtl_Cur_Stock, BatchDtl_Profit, BatchDtl_ROI" &
                ", BatchDtl_Pur_Cost, BatchDtl_Pur_Taxable, BatchDtl_Pur_Tax_Amt, BatchDtl_Sal_Taxable, BatchDtl_Sal_Tax_Amt, BatchDtl_Comp, BatchDtl_Loca, Ts)" &
                " values (@P0, @P1, @P2, @P3, @P4, @P5, @P6, @P7, @P8, @P9, @P10, @P11, @P12, @P13, @P14, @P15, @P16, @P17, @P18, @P19, getdate())",
                Batch_Dtl_Code, Batch_Dtl_Batch_Code, Batch_Dtl_Item_Code, Batch_Dtl_Tran_Type, Batch_Dtl_Tran_Dt,
                Batch_Dtl_Tran_No, Batch_Dtl_Tran_RefNo, Batch_Dtl_Tran_Sno, Batch_Dtl_Recd_Qty, Batch_Dtl_Free_Qty, Stock, Batch_Dtl_Profit, Batch_Dtl_ROI,
                Batch_Dtl_Pur_Cost, Batch_Dtl_Pur_Taxable, Batch_Dtl_Pur_Tax_Amt, Batch_Dtl_Sal_Taxable, Batch_Dtl_Sal_Tax_Amt, Batch_Dtl_Comp_Code, Batch_Dtl_Loca_Code)
            ' Success; a duplicate BatchDtl_Code or another database error ends in the Catch with
            ' its message.
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Moves the current stock of detail row Batch_Dtl_Code by Batch_Dtl_Recd_Qty in the
    ''' Batch_Dtl_StockPlusMinus direction; with Change_Recd the received quantity moves too.
    ''' </summary>
    Public Function Update_Batch_Detail(ByVal Con_Tran As ZendeNo.ClsConnection, ByVal Change_Recd As Boolean) As String
        Try
            ' The one signed value @P1 moves both columns, so with Change_Recd the received
            ' quantity and the stock change together. For example, StockPlusMinus -1 and Recd_Qty
            ' 3 take 3 off both.
            Con_Tran.Execute_Params("Update Mast_Item_Batch_Dtl set BatchDtl_Cur_Stock = isnull(BatchDtl_Cur_Stock, 0) + @P1" &
                If(Change_Recd, ", BatchDtl_Recd_Qty = isnull(BatchDtl_Recd_Qty, 0) + @P1", "") & ", Ts = getdate() where BatchDtl_Code = @P0",
                Batch_Dtl_Code, Batch_Dtl_StockPlusMinus * Batch_Dtl_Recd_Qty)
            ' Success, even when no row has Batch_Dtl_Code.
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' A sale line taken from batch summary Batch_Dtl_Batch_Code: the stock moves on its latest
    ''' detail row, whose purchase taxable cost is left in Batch_Dtl_Pur_Taxable_Amt for the sale's
    ''' profit.
    ''' </summary>
    Public Function Update_Batch_Detail_Process(ByVal Con_Tran As ZendeNo.ClsConnection) As String
        Try
            ' The latest detail row of the summary, by highest code, takes the sale. A summary
            ' with no detail rows gives 0, and the later update then matches nothing.
            Batch_Dtl_Code = Val(Con_Tran.GetValue_Params("Select max(BatchDtl_Code) from Mast_Item_Batch_Dtl where BatchDtl_Batch_Code = @P0", Batch_Dtl_Batch_Code) & "")
            ' The cost is read before the stock moves. A missing row or null value becomes 0
            ' through Val.
            Batch_Dtl_Pur_Taxable_Amt = Val(Con_Tran.GetValue_Params("Select BatchDtl_Pur_Taxable from Mast_Item_Batch_Dtl where BatchDtl_Code = @P0", Batch_Dtl_Code) & "")
            ' Change_Recd is False, so a sale lowers or raises only the row's current stock, never
            ' its received quantity. The summary row's stock is not touched here.
            Return Update_Batch_Detail(Con_Tran, False)
        Catch ex As Exception
            ' Errors from either lookup are returned as text like the other methods; errors from
            ' the update come back through its own result.
            Return ex.Message
        End Try
    End Function
#End Region

End Class
