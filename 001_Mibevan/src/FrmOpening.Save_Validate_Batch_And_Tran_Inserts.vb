' Saves the screen's entry in a way chosen by its transaction type, and provides the helpers that
' write each type's header and detail rows and move batch stock. Grid values are read through
' Cell, which gives 0 for a column the layout lacks, so the same helpers serve several grid
' layouts. An inward line finds or creates a batch summary and writes a receipt detail row. An
' outward line takes stock from the batch's detail rows in the Stock_Update_Batch_Detail table and
' writes the cost it took into the line's TaxableCost cell. The helpers pass data through the grid
' cells, the text boxes and Pack_BatchDtl_Code, so their call order matters: the batch summary
' before the batch detail, the outward issue before the combo or BOM detail rows, and
' Insert_Batch_Dtl_Combo before the pack's combo line. Every helper reports failure as a non-empty
' message string rather than by throwing.
Partial Public Class FrmOpening
    Inherits System.Windows.Forms.Form

#Region "Variable"
    ''' <summary>
    ''' The batch detail row the combo pack was booked under (its Tran_Combo_Dtl line refers to it).
    ''' </summary>
    Private Pack_BatchDtl_Code As Long
#End Region

#Region "Save"
    ''' <summary>
    ''' Saves the entry through the routine of the screen's transaction type.
    ''' </summary>
    Private Function UpdateData() As Boolean
        Select Case Prop_Tran_Type
            Case ClsTransaction.Transaction.Nt_OpeningStock : Return UpdateData_Opening()
            Case ClsTransaction.Transaction.Nt_StockSplit : Return UpdateData_Split()
            Case ClsTransaction.Transaction.Nt_StockCombo : Return UpdateData_Combo()
            Case ClsTransaction.Transaction.Nt_Recipe_Item_Dtl : Return UpdateData_Recipe_Item_Dtl()
            Case ClsTransaction.Transaction.Nt_Bom_Issue : Return UpdateData_Bom_Issue()
            Case ClsTransaction.Transaction.Nt_Bom_Finished_Goods : Return UpdateData_Recipe_finished_Goods()
        End Select
        ' Any other transaction type saves nothing and returns False, so the function key handler
        ' leaves the screen uncleared.
        Return False
    End Function

    ''' <summary>
    ''' Saves the ingredients of the recipe TxtItemCode (made in quantity TxtQty): its
    ''' Mast_Food_Recipe_Head and Mast_Food_Recipe_Dtl rows replace the ones it had.
    ''' </summary>
    Private Function UpdateData_Recipe_Item_Dtl() As Boolean
        Dim ErrMsg As String
        GridCheckandEndEdit(Bp_Item)
        ' Validation runs before the connection is opened, so a rejected entry touches no table.
        If Not Validate_Opening() Then Return False
        Try
            Con.Open()
            Con.BeginTransaction()
            ' The old detail and head rows are deleted inside the same transaction as the inserts
            ' below. A failed insert therefore rolls the deletes back too, and the recipe keeps
            ' its earlier ingredients. Val takes the leading number of the text, so an empty box
            ' gives 0.
            Con.Execute_Params("Delete from Mast_Food_Recipe_Dtl where Fr_code = @P0", Val(TxtItemCode.Text))
            Con.Execute_Params("Delete from Mast_Food_Recipe_Head where Fr_code = @P0", Val(TxtItemCode.Text))
            With Recipe_Tran
                .RecipeCode = Val(TxtItemCode.Text)
                ' The head takes the quantity the recipe makes. The same Recipe_Qty property is
                ' then reused for each ingredient's quantity, so the head must be inserted before
                ' the loop overwrites it.
                .Recipe_Qty = Val(TxtQty.Text)
                ErrMsg = .Insert_Food_Recipe_Head(Con)
                ' A non-empty message is turned into an exception so that the Catch block rolls
                ' back everything written so far.
                If ErrMsg <> String.Empty Then Throw New Exception(ErrMsg)
                For i As Integer = 0 To Bp_Item.RowCount - 1
                    ' The first row whose Sno or Code is 0 ends the entered lines, and rows after
                    ' it are not saved. Validate_Opening stops at the same row, so exactly the
                    ' validated rows are written.
                    If Cell(i, "Sno") = 0 Or Cell(i, "Code") = 0 Then Exit For
                    .Recipe_ItemCode = Cell(i, "Code")
                    .Recipe_Qty = Cell(i, "Qty")
                    ErrMsg = .Insert_Food_Recipe_Dtl(Con)
                    If ErrMsg <> String.Empty Then Throw New Exception(ErrMsg)
                Next
            End With
            Con.CommitTransaction()
        Catch ex As Exception
            ' On any failure the transaction is rolled back, the error is shown, and False tells
            ' the caller to keep the entry on screen.
            Con.RollBack()
            Con.Close()
            ShowErrorMsg(Me.Name, "UpdateData_Recipe_Item_Dtl", ex, "", MsgBoxStyle.Critical)
            Return False
        Finally
            Con.Close()
        End Try
        ' This line is reached only when no exception was raised, that is, after the commit.
        Return True
    End Function

    ''' <summary>
    ''' An entry is saved with its item above the grid (all but opening stock and finished goods), a
    ''' quantity, and at least one line with a quantity; lines that take stock out name their batch.
    ''' </summary>
    Private Function Validate_Opening() As Boolean
        Dim Lines As Integer
        ' Combo and BOM issue lines take stock out, so each of them must have picked a batch
        ' summary (BatchSumId). Split, opening and finished goods lines bring stock in and need no
        ' batch here.
        Dim Outward As Boolean = Prop_Tran_Type = ClsTransaction.Transaction.Nt_StockCombo Or Prop_Tran_Type = ClsTransaction.Transaction.Nt_Bom_Issue
        ' Opening stock and finished goods have no item above the grid, so the item and quantity
        ' boxes are checked only for the other types.
        If Prop_Tran_Type <> ClsTransaction.Transaction.Nt_OpeningStock And Prop_Tran_Type <> ClsTransaction.Transaction.Nt_Bom_Finished_Goods Then
            If Val(TxtItemCode.Text) = 0 Then
                Bp_Confirm("Select the item", Lblformhead.Text, MessageBoxIcon.Information)
                TxtItemName.Focus()
                Return False
            End If
            ' An empty box gives Val 0, so it fails this check along with zero and negative
            ' quantities.
            If Val(TxtQty.Text) <= 0 Then
                Bp_Confirm("Quantity cannot be empty", Lblformhead.Text, MessageBoxIcon.Information)
                TxtQty.Focus()
                Return False
            End If
        End If
        For i As Integer = 0 To Bp_Item.RowCount - 1
            If Cell(i, "Sno") = 0 Or Cell(i, "Code") = 0 Then Exit For
            ' When a line fails on both counts the message names the quantity first. For example,
            ' a combo line with Qty 0 and no batch reports "Quantity cannot be empty for" followed
            ' by the line's name. The cursor then moves to that line's Name cell.
            If Cell(i, "Qty") <= 0 Or (Outward And Cell(i, "BatchSumId") = 0) Then
                Bp_Confirm(If(Cell(i, "Qty") <= 0, "Quantity", "Batch") & " cannot be empty for " & Bp_Item.Item("Name", i).Value & "", Lblformhead.Text, MessageBoxIcon.Information)
                Bp_Item.CurrentCell = Bp_Item.Item("Name", i)
                Return False
            End If
            Lines += 1
        Next
        ' Lines counts only the rows before the first blank row, so a blank first row gives 0 and
        ' nothing is saved.
        If Lines = 0 Then
            Bp_Confirm("No item to save", Lblformhead.Text, MessageBoxIcon.Information)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' The split cannot take more than the source batch holds.
    ''' </summary>
    Private Function Check_Stock_Availability() As Boolean
        ' isnull turns a null stock into 0, and appending "" turns a missing result into an empty
        ' string, which Val reads as 0. An unknown batch therefore shows a stock of 0.
        Dim Stock As Double = Val(Con.GetValue_Params("Select isnull(Batch_Cur_Stock, 0) from Mast_Item_Batch where Batch_Code = @P0", Val(TxtBatchCode.Text)) & "")
        ' Taking exactly the batch stock is allowed. For example, a stock of 10 with a quantity of
        ' 10 passes, while 10.5 fails. A batch code of 0 always fails.
        If Val(TxtBatchCode.Text) <> 0 And Val(TxtQty.Text) <= Stock Then Return True
        Bp_Confirm("Stock not available, batch stock is " & Stock, Lblformhead.Text, MessageBoxIcon.Information)
        TxtQty.Focus()
        Return False
    End Function

    ''' <summary>
    ''' A line's numeric cell, 0 when the layout has no such column.
    ''' </summary>
    Private Function Cell(ByVal Row As Integer, ByVal Column_Name As String) As Double
        ' A negative column index means the layout has no such column. An empty or non-numeric
        ' cell also gives 0, because Val reads the text with "" appended.
        If Bp_Item.Get_Column_Index(Column_Name) < 0 Then Return 0
        Return Val(Bp_Item.Item(Column_Name, Row).Value & "")
    End Function

    ''' <summary>
    ''' A date cell or box (dd/MM/yyyy), 01/01/1900 when empty.
    ''' </summary>
    Private Function Cell_Date(ByVal Value As Object) As Date
        ' A blank value gives 01/01/1900, so a date field is never left unset.
        Return DatePharse(If(Trim(Value & "") = "", "01/01/1900", Trim(Value & "")), True)
    End Function
#End Region

#Region "Batch stock"
    ''' <summary>
    ''' Line i's batch summary. Inward (opening, split, finished goods) finds or makes the summary of
    ''' its prices, variant, batch no and dates with the quantity added, and keeps its code in
    ''' BatchSumId; otherwise the quantity leaves the summary the line picked.
    ''' </summary>
    Private Function Update_Batch_Sum(ByVal Batch_Tran As Cls_Tran_Batch, ByVal i As Integer, ByVal Comp_Code As Integer, ByVal Loca_Code As Integer,
                                      ByVal Tran_No As Long, ByVal Inward As Boolean) As String
        With Batch_Tran
            .Batch_Head_Comp_Code = Comp_Code
            .Batch_Head_Loca_Code = Loca_Code
            .Batch_Head_Item_Code = Cell(i, "Code")
            ' This is the quantity including any free quantity. Insert_Batch_Dtl records the free
            ' part as this value minus the Qty cell.
            .Batch_Head_Cur_Stock = GetQty_wtih_Free(Bp_Item, i)
            If Not Inward Then
                .Batch_Head_StockPlusMinus = -1
                ' An outward line returns here without setting prices or dates. It only lowers the
                ' stock of the summary the line picked, using the -1 sign.
                Return .Update_Batch_Header(Con, CLng(Cell(i, "BatchSumId")), False, False, False)
            End If
            .Batch_Head_StockPlusMinus = 1
            .Batch_Head_Mrp = Cell(i, "Mrp")
            .Batch_Head_Selling = Cell(i, "Selling")
            .Batch_Head_Variant_Code = Cell(i, "Variant_Code")
            ' A layout without a BatchNo column gives an empty batch number.
            .Batch_Head_Batch_No = If(Bp_Item.Get_Column_Index("BatchNo") >= 0, Bp_Item.Item("BatchNo", i).Value & "", "")
            .Batch_Head_Exp_Dt = Cell_Date(If(Bp_Item.Get_Column_Index("Exp_Date") >= 0, Bp_Item.Item("Exp_Date", i).Value, ""))
            .Batch_Head_Pkd_Dt = Cell_Date(If(Bp_Item.Get_Column_Index("Pkd_Date") >= 0, Bp_Item.Item("Pkd_Date", i).Value, ""))
            .Batch_Head_Stock_Class = 1
            .Batch_Head_Book_type = Prop_BookTypeCode
            .Batch_Head_Selling_Type = Cell(i, "Selling_Type")
            ' The result is the helper's message, which is empty on success. The summary code
            ' found or created is then written to BatchSumId, where Insert_Batch_Dtl and
            ' Insert_Variant_Dtl read it, so this must run for a line before them.
            Update_Batch_Sum = .Find_Batch_Summary_Code(Con)
            Set_Cell(i, "BatchSumId", .Batch_Head_Code)
        End With
    End Function

    ''' <summary>
    ''' Line i's batch detail. Inward writes the receipt row BatchDtlId at the line's cost; otherwise
    ''' the quantity is taken from the batch's detail rows with stock, oldest first, and the line's
    ''' TaxableCost is what it took.
    ''' </summary>
    Private Function Insert_Batch_Dtl(ByVal Batch_Tran As Cls_Tran_Batch, ByVal i As Integer, ByVal Tran_No As Long, ByVal Ref_No As Long,
                                      ByVal Comp_Code As Integer, ByVal Loca_Code As Integer, ByVal Inward As Boolean) As String
        Dim Taxable_Cost As Double
        With Batch_Tran
            .Batch_Dtl_Comp_Code = Comp_Code
            .Batch_Dtl_Loca_Code = Loca_Code
            .Batch_Dtl_Item_Code = Cell(i, "Code")
            If Not Inward Then
                ' The outward cost is the purchase taxable cost of the stock actually taken. For
                ' example, 3 units at 10.00 and 2 units at 12.50 give 55.00, which is stored
                ' rounded to 2 decimals.
                Insert_Batch_Dtl = Issue_Batch_Stock(Batch_Tran, CLng(Cell(i, "BatchSumId")), GetQty_wtih_Free(Bp_Item, i), Taxable_Cost)
                Set_Cell(i, "TaxableCost", Math.Round(Taxable_Cost, 2))
                Exit Function
            End If
            Dim Qty As Double = Cell(i, "Qty"), Cost As Double = Cell(i, "NetCost"), Selling As Double = Cell(i, "Selling")
            ' The receipt row's code comes from the grid's BatchDtlId, so the caller must set it
            ' before this call; Insert_Batch_Dtl_Recipe does so.
            .Batch_Dtl_Code = CLng(Cell(i, "BatchDtlId"))
            .Batch_Dtl_Batch_Code = CLng(Cell(i, "BatchSumId"))
            .Batch_Dtl_Tran_Type = Prop_Voucher_Code
            .Batch_Dtl_Tran_Dt = Prop_SystemDate
            .Batch_Dtl_Tran_No = Tran_No
            .Batch_Dtl_Tran_RefNo = Ref_No
            .Batch_Dtl_Tran_Sno = CInt(Cell(i, "Sno"))
            .Batch_Dtl_Recd_Qty = Qty
            .Batch_Dtl_Free_Qty = GetQty_wtih_Free(Bp_Item, i) - Qty
            .Batch_Dtl_StockPlusMinus = 1
            .Batch_Dtl_Pur_Cost = Cell(i, "Rate")
            ' This is the tax per unit. For example, a Tax_Amt of 18 over a Qty of 10 gives 1.8,
            ' and a NetCost of 11.8 then leaves a taxable cost of 10. A quantity of 0 gives 0
            ' instead of dividing.
            .Batch_Dtl_Pur_Tax_Amt = If(Qty = 0, 0, Math.Round(Cell(i, "Tax_Amt") / Qty, 2))
            .Batch_Dtl_Pur_Taxable = Cost - .Batch_Dtl_Pur_Tax_Amt
            .Batch_Dtl_Sal_Taxable = Selling
            ' Profit is the margin on the selling price and ROI is the margin on cost. For
            ' example, with a selling price of 15 and a cost of 12, profit is 20 and ROI is 25. A
            ' zero divisor gives 0.
            .Batch_Dtl_Profit = If(Selling = 0, 0, Math.Round((Selling - Cost) * 100 / Selling, 2))
            .Batch_Dtl_ROI = If(Cost = 0, 0, Math.Round((Selling - Cost) * 100 / Cost, 2))
            Return .Insert_Batch_Detail(Con, True)
        End With
    End Function

    ''' <summary>
    ''' Takes Qty out of batch summary Batch_Code's detail rows in Stock_Update_Batch_Detail (loaded
    ''' before the save), oldest first; Taxable_Cost is the purchase taxable cost of what was taken.
    ''' </summary>
    Private Function Issue_Batch_Stock(ByVal Batch_Tran As Cls_Tran_Batch, ByVal Batch_Code As Long, ByVal Qty As Double, ByRef Taxable_Cost As Double) As String
        Dim ErrMsg As String
        ' The cost is reset first because it is passed ByRef and only ever added to in the loop.
        Taxable_Cost = 0
        ' Only detail rows of this summary that still have stock are used, lowest BatchDtl_Code
        ' first. The table has to be loaded before the save, since this reads the in-memory copy.
        For Each Dr As DataRow In Con_DataSet.Tables("Stock_Update_Batch_Detail").Select("BatchDtl_Batch_Code = " & Batch_Code & " and BatchDtl_Cur_Stock > 0", "BatchDtl_Code")
            If Qty <= 0 Then Exit For
            ' Each row gives the smaller of what is still needed and what it holds. For example, 7
            ' needed from rows of 5 and 4 takes 5 and then 2, leaving those rows at 0 and 2.
            Dim Take As Double = Math.Min(Qty, Val(Dr("BatchDtl_Cur_Stock") & ""))
            Batch_Tran.Batch_Dtl_Code = Val(Dr("BatchDtl_Code") & "")
            Batch_Tran.Batch_Dtl_Recd_Qty = Take
            Batch_Tran.Batch_Dtl_StockPlusMinus = -1
            ErrMsg = Batch_Tran.Update_Batch_Detail(Con, False)
            If ErrMsg <> String.Empty Then Return ErrMsg
            ' The in-memory stock is lowered as well, so a later line on the same batch in the
            ' same save does not take the same stock again.
            Dr("BatchDtl_Cur_Stock") = Val(Dr("BatchDtl_Cur_Stock") & "") - Take
            Taxable_Cost += Take * Val(Dr("BatchDtl_Pur_Taxable") & "")
            Qty -= Take
        Next
        ' If the rows run out before the quantity is met, the remainder makes this a failure
        ' message. A starting quantity of 0 takes nothing and succeeds.
        If Qty > 0 Then Return "Stock not available in batch " & Batch_Code
        Return String.Empty
    End Function

    ''' <summary>
    ''' The variant of line i (item type 4): its code, id and the variant values picked in the grid,
    ''' under the line's batch.
    ''' </summary>
    Private Function Insert_Variant_Dtl(ByVal Batch_Tran As Cls_Tran_Batch, ByVal i As Integer, ByVal Tran_No As Long, ByVal Ref_No As Long,
                                        ByVal Comp_Code As Integer, ByVal Loca_Code As Integer, ByVal Outlet_Code As Integer) As String
        Try
            ' The variant value columns are read through Cell, so they hold numeric codes, and a
            ' missing column stores 0. The row refers to BatchSumId and BatchDtlId, so both must
            ' already be set for the line.
            Con.Execute_Params("Insert into Mast_Item_Variant_Dtl (Var_Code, Var_Id, Var_Item_code, Var_BatchSum_Code, Var_Batchdtl_Code, Var_Outlet_Code" &
                ", Var_Brand_Code, Var_Style_Code, Var_Colour_Code, Var_Size_Code, Var_Gender_Code, Var_Material_Code) values (@P0, @P1, @P2, @P3, @P4, @P5, @P6, @P7, @P8, @P9, @P10, @P11)",
                CLng(Cell(i, "Variant_Code")), Bp_Item.Item("Variant_ID", i).Value & "", CLng(Cell(i, "Code")), CLng(Cell(i, "BatchSumId")), CLng(Cell(i, "BatchDtlId")), Outlet_Code,
                CLng(Cell(i, "Var_Brand_Name")), CLng(Cell(i, "Var_Style_Name")), CLng(Cell(i, "Var_Colour_Name")), CLng(Cell(i, "Var_Size_Name")),
                CLng(Cell(i, "Var_Gender_Name")), CLng(Cell(i, "Var_Material_Name")))
            Return String.Empty
        Catch ex As Exception
            ' An error is returned as its message, matching the other helpers, rather than being
            ' thrown.
            Return ex.Message
        End Try
    End Function

#End Region

#Region "Opening, split, combo"
    Private Function Insert_Opening_Head(ByVal Obj As Cls_Tran_Opening, ByVal Tran_No As Long, ByVal Ref_No As Long, ByVal Comp_Code As Integer, ByVal Loca_Code As Integer) As String
        With Obj
            ' The header is dated with Prop_SystemDate, not the clock.
            .Open_Head_No = Tran_No : .Open_Head_RefNo = Ref_No : .Open_Head_BookType = Prop_BookTypeCode : .Open_Head_Date = Prop_SystemDate
            .Open_Head_Comp_Code = Comp_Code : .Open_Head_Loca_Code = Loca_Code : .Open_Head_User_ID = Login_Id : .Open_Head_Ctr_Code = Till_Name
            Return .Insert_OpeningStock_Header(Con)
        End With
    End Function

    Private Function Insert_Opening_Dtl(ByVal Obj As Cls_Tran_Opening, ByVal i As Integer, ByVal Tran_No As Long, ByVal Comp_Code As Integer, ByVal Loca_Code As Integer) As String
        With Obj
            ' Tran_Id links the opening line to its batch receipt row in BatchDtlId. CInt throws
            ' an OverflowException for a Long transaction number outside the Integer range.
            .Open_Dtl_Tran_Id = CInt(Cell(i, "BatchDtlId")) : .Open_Dtl_No = CInt(Tran_No) : .Open_Dtl_Sno = CInt(Cell(i, "Sno")) : .Open_Dtl_Item_Code = CInt(Cell(i, "Code"))
            ' The taxable unit cost is NetCost minus the tax per unit. For example, 11.8 minus 18
            ' divided by 10 gives 10. A quantity of 0 divides by 1.
            .Open_Dtl_Qty = Cell(i, "Qty") : .Open_Dtl_Cost = Cell(i, "Rate") : .Open_Dtl_Taxable_Cost = Cell(i, "NetCost") - Cell(i, "Tax_Amt") / Math.Max(Cell(i, "Qty"), 1)
            .Open_Dtl_Vat_Perc = Cell(i, "Tax_Perc") : .Open_Dtl_Vat_Amt = Cell(i, "Tax_Amt") : .Open_Dtl_Comp_Code = Comp_Code : .Open_Dtl_Loca_Code = Loca_Code
            Return .Insert_OpeningStock_Detail(Con)
        End With
    End Function

    Private Function Insert_Split_Head(ByVal Obj As Cls_Tran_Split, ByVal Tran_No As Long, ByVal Ref_No As Long, ByVal Comp_Code As Integer, ByVal Loca_Code As Integer) As String
        With Obj
            .Split_Head_No = Tran_No : .Split_Head_RefNo = Ref_No : .Split_Head_Date = Prop_SystemDate : .Split_Head_Comp_Code = Comp_Code
            .Split_Head_Loca_Code = Loca_Code : .Split_Head_User_ID = Login_Id : .Split_Head_Ctr_Code = Till_Name
            Return .Insert_SplitStock_Header(Con)
        End With
    End Function

    ''' <summary>
    ''' A split line: with Source the item taken (Sno 100001, after every line, as the split report reads it;
    ''' its batch TxtBatchCode, the split's value),
    ''' else grid line i.
    ''' </summary>
    Private Function Insert_Split_Dtl(ByVal Obj As Cls_Tran_Split, ByVal i As Integer, ByVal Tran_No As Long, ByVal Comp_Code As Integer,
                                      ByVal Loca_Code As Integer, ByVal Source As Boolean) As String
        With Obj
            .Split_Dtl_No = CInt(Tran_No) : .Split_Dtl_Comp_Code = Comp_Code : .Split_Dtl_Loca_Code = Loca_Code
            If Source Then
                ' The source line carries the batch summary code as its Tran_Id. Its cost comes
                ' from TxtNetCost, which Insert_Batch_Dtl_Split fills, so that call must come
                ' before this one.
                .Split_Dtl_Tran_Id = CInt(Val(TxtBatchCode.Text)) : .Split_Dtl_Sno = 100001 : .Split_Dtl_Item_Code = CInt(Val(TxtItemCode.Text)) : .Split_Dtl_Qty = Val(TxtQty.Text)
                .Split_Dtl_Cost = Val(TxtNetCost.Text) : .Split_Dtl_Taxable_Cost = Val(TxtNetCost.Text) : .Split_Dtl_Vat_Perc = 0 : .Split_Dtl_Vat_Amt = 0
            Else
                .Split_Dtl_Tran_Id = CInt(Cell(i, "BatchDtlId")) : .Split_Dtl_Sno = CInt(Cell(i, "Sno")) : .Split_Dtl_Item_Code = CInt(Cell(i, "Code")) : .Split_Dtl_Qty = Cell(i, "Qty")
                ' Here the line's whole Tax_Amt is subtracted from NetCost as stored. For example,
                ' 11.8 and 1.8 give 10.
                .Split_Dtl_Cost = Cell(i, "Rate") : .Split_Dtl_Taxable_Cost = Cell(i, "NetCost") - Cell(i, "Tax_Amt") : .Split_Dtl_Vat_Perc = Cell(i, "Tax_Perc") : .Split_Dtl_Vat_Amt = Cell(i, "Tax_Amt")
            End If
            Return .Insert_SplitStock_Detail(Con)
        End With
    End Function

    ''' <summary>
    ''' The split takes TxtQty out of the source batch summary.
    ''' </summary>
    Private Function Update_Batch_Sum_Split(ByVal Batch_Tran As Cls_Tran_Batch) As String
        With Batch_Tran
            .Batch_Head_Item_Code = CLng(Val(TxtItemCode.Text))
            .Batch_Head_Cur_Stock = Val(TxtQty.Text)
            .Batch_Head_StockPlusMinus = -1
            ' The source summary is named by TxtBatchCode, and only its item, quantity and the -1
            ' sign are set here.
            Return .Update_Batch_Header(Con, CLng(Val(TxtBatchCode.Text)), False, False, False)
        End With
    End Function

    ''' <summary>
    ''' ... and out of the source batch's detail rows, oldest first; the split is worth what they gave
    ''' (TxtNetAmt, TxtNetCost a unit), as a combo's pack is.
    ''' </summary>
    Private Function Insert_Batch_Dtl_Split(ByVal Batch_Tran As Cls_Tran_Batch, ByVal Tran_No As Long, ByVal Ref_No As Long, ByVal Comp_Code As Integer, ByVal Loca_Code As Integer) As String
        Dim Taxable_Cost As Double
        Batch_Tran.Batch_Dtl_Item_Code = CLng(Val(TxtItemCode.Text))
        Insert_Batch_Dtl_Split = Issue_Batch_Stock(Batch_Tran, CLng(Val(TxtBatchCode.Text)), Val(TxtQty.Text), Taxable_Cost)
        ' The split's value is the issued taxable cost. For example, 55.00 for a TxtQty of 5 gives
        ' a TxtNetCost of 11, which the source split line then records.
        TxtNetAmt.Text = Math.Round(Taxable_Cost, 2)
        TxtNetCost.Text = Val(TxtNetAmt.Text) / Val(TxtQty.Text)
    End Function

    Private Function Insert_Combo_Head(ByVal Obj As Cls_Tran_Combo, ByVal Combo_No As Long, ByVal Ref_No As Long, ByVal Comp_Code As Integer, ByVal Loca_Code As Integer) As String
        With Obj
            .Combo_Head_No = Combo_No : .Combo_Head_RefNo = Ref_No : .Combo_Head_Date = Prop_SystemDate : .Combo_Head_Comp_Code = Comp_Code
            .Combo_Head_Loca_Code = Loca_Code : .Combo_Head_User_ID = Login_Id : .Combo_Head_Ctr_Code = Till_Name
            Return .Insert_ComboStock_Header(Con)
        End With
    End Function

    ''' <summary>
    ''' A combo line: with Pack the pack made (Sno 0, TxtQty at TxtNetCost), else component line i at
    ''' the cost it took from its batch.
    ''' </summary>
    Private Function Insert_Combo_Dtl(ByVal Obj As Cls_Tran_Combo, ByVal i As Integer, ByVal Combo_No As Long, ByVal Comp_Code As Integer,
                                      ByVal Loca_Code As Integer, ByVal Pack As Boolean) As String
        With Obj
            .Combo_Dtl_No = CInt(Combo_No) : .Combo_Dtl_Comp_Code = Comp_Code : .Combo_Dtl_Loca_Code = Loca_Code : .Combo_Dtl_Vat_Perc = 0 : .Combo_Dtl_Vat_Amt = 0
            If Pack Then
                ' Saved grid lines always have a non-zero Sno, so Sno 0 marks the pack line. Its
                ' Tran_Id comes from Pack_BatchDtl_Code, so Insert_Batch_Dtl_Combo must have run
                ' first.
                .Combo_Dtl_Tran_Id = CInt(Pack_BatchDtl_Code) : .Combo_Dtl_Sno = 0 : .Combo_Dtl_Item_Code = CInt(Val(TxtItemCode.Text)) : .Combo_Dtl_Qty = Val(TxtQty.Text)
                .Combo_Dtl_Cost = Val(TxtNetCost.Text) : .Combo_Dtl_Taxable_Cost = Val(TxtNetAmt.Text)
            Else
                ' A component line refers to its batch summary code. Its unit cost is the
                ' TaxableCost filled in by the outward Insert_Batch_Dtl divided by the quantity.
                ' For example, 55 over 5 gives 11, and a quantity of 0 divides by 1.
                .Combo_Dtl_Tran_Id = CInt(Cell(i, "BatchSumId")) : .Combo_Dtl_Sno = CInt(Cell(i, "Sno")) : .Combo_Dtl_Item_Code = CInt(Cell(i, "Code")) : .Combo_Dtl_Qty = Cell(i, "Qty")
                .Combo_Dtl_Cost = Cell(i, "TaxableCost") / Math.Max(Cell(i, "Qty"), 1) : .Combo_Dtl_Taxable_Cost = Cell(i, "TaxableCost")
            End If
            Return .Insert_ComboStock_Detail(Con)
        End With
    End Function

    ''' <summary>
    ''' The pack comes in as stock of the item above the grid, at its prices.
    ''' </summary>
    Private Function Update_Batch_Sum_Combo(ByVal Batch_Tran As Cls_Tran_Batch, ByVal Comp_Code As Integer, ByVal Loca_Code As Integer) As String
        With Batch_Tran
            .Batch_Head_Comp_Code = Comp_Code : .Batch_Head_Loca_Code = Loca_Code
            .Batch_Head_Item_Code = CLng(Val(TxtItemCode.Text)) : .Batch_Head_Mrp = Val(TxtMrp.Text) : .Batch_Head_Selling = Val(TxtSelling.Text)
            ' The pack has no variant, and blank date boxes give 01/01/1900.
            .Batch_Head_Variant_Code = 0 : .Batch_Head_Batch_No = TxtBatchNo.Text : .Batch_Head_Exp_Dt = Cell_Date(TxtExpDt.Text) : .Batch_Head_Pkd_Dt = Cell_Date(TxtPkdDt.Text)
            .Batch_Head_Cur_Stock = Val(TxtQty.Text) : .Batch_Head_StockPlusMinus = 1 : .Batch_Head_Stock_Class = 1 : .Batch_Head_Book_type = Prop_BookTypeCode
            .Batch_Head_Selling_Type = CInt(Val(TxtSellingType.Text))
            ' This sets Batch_Head_Code, which Insert_Batch_Dtl_Combo reads from the same
            ' Batch_Tran object, so the same object must be passed to both and this must be called
            ' first.
            Return .Find_Batch_Summary_Code(Con)
        End With
    End Function

    ''' <summary>
    ''' ... and its receipt row Batch_Dtl_Code, at the pack's cost.
    ''' </summary>
    Private Function Insert_Batch_Dtl_Combo(ByVal Batch_Tran As Cls_Tran_Batch, ByVal Combo_No As Long, ByVal Ref_No As Long, ByVal Batch_Dtl_Code As Long,
                                            ByVal Comp_Code As Integer, ByVal Loca_Code As Integer) As String
        Dim Cost As Double = Val(TxtNetCost.Text), Selling As Double = Val(TxtSelling.Text)
        ' The code is kept for Insert_Combo_Dtl, which writes the pack line after this.
        Pack_BatchDtl_Code = Batch_Dtl_Code
        With Batch_Tran
            .Batch_Dtl_Comp_Code = Comp_Code : .Batch_Dtl_Loca_Code = Loca_Code
            .Batch_Dtl_Code = Batch_Dtl_Code : .Batch_Dtl_Batch_Code = .Batch_Head_Code : .Batch_Dtl_Item_Code = CLng(Val(TxtItemCode.Text))
            .Batch_Dtl_Tran_Type = Prop_Voucher_Code : .Batch_Dtl_Tran_Dt = Prop_SystemDate : .Batch_Dtl_Tran_No = Combo_No : .Batch_Dtl_Tran_RefNo = Ref_No : .Batch_Dtl_Tran_Sno = 0
            .Batch_Dtl_Recd_Qty = Val(TxtQty.Text) : .Batch_Dtl_Free_Qty = 0 : .Batch_Dtl_StockPlusMinus = 1
            ' The pack carries no tax, so its taxable cost equals its cost.
            .Batch_Dtl_Pur_Cost = Cost : .Batch_Dtl_Pur_Taxable = Cost : .Batch_Dtl_Pur_Tax_Amt = 0 : .Batch_Dtl_Sal_Taxable = Selling
            .Batch_Dtl_Profit = If(Selling = 0, 0, Math.Round((Selling - Cost) * 100 / Selling, 2))
            .Batch_Dtl_ROI = If(Cost = 0, 0, Math.Round((Selling - Cost) * 100 / Cost, 2))
            Return .Insert_Batch_Detail(Con, True)
        End With
    End Function
#End Region

#Region "BOM"
    Private Function Insert_Bom_Issue_Head(ByVal Bom_Tran As Cls_Recipe_Management, ByVal Bom_Code As Long, ByVal Bom_Count As Long, ByVal Comp_Code As Integer,
                                           ByVal Plan_No As Long, ByVal Loca_Code As Integer, ByVal Item_Code As Long) As String
        With Bom_Tran
            ' Plan_No fills both plan fields. Each Long is narrowed with CInt, which throws an
            ' OverflowException outside the Integer range.
            .Bom_No = CInt(Bom_Code) : .Bom_Refno = CInt(Bom_Count) : .Bom_Date = Prop_SystemDate : .Prod_PlanNo = CInt(Plan_No) : .Bom_planNo = CInt(Plan_No)
            .RecipeCode = CInt(Item_Code) : .Bom_Comp = Comp_Code : .Bom_Loca = Loca_Code : .Bom_Userid = Login_Id : .Bom_CtrCode = Till_Name
            Return .Insert_Bom_Issue_Head(Con)
        End With
    End Function

    ''' <summary>
    ''' An issued ingredient, at the cost it took from its batch.
    ''' </summary>
    Private Function Insert_Bom_Issue_Dtl(ByVal Bom_Tran As Cls_Recipe_Management, ByVal i As Integer, ByVal Bom_Code As Long, ByVal Comp_Code As Integer, ByVal Loca_Code As Integer) As String
        With Bom_Tran
            .Bom_No = CInt(Bom_Code) : .Bom_sno = CInt(Cell(i, "Sno")) : .Bom_item_code = CInt(Cell(i, "Code")) : .Bom_IssuedQty = Cell(i, "Qty")
            ' The issued cost per unit comes from the TaxableCost filled by the outward batch
            ' issue, so that issue must run before this line is written. For example, 55 over 5
            ' gives 11.
            .Bom_Batchdtl_code = CInt(Cell(i, "BatchSumId")) : .Bom_itemCost = Cell(i, "TaxableCost") / Math.Max(Cell(i, "Qty"), 1)
            .Bom_ItemTaxble_cost = Cell(i, "TaxableCost") : .Bom_ItemNet_cost = Cell(i, "TaxableCost") : .Bom_Comp = Comp_Code : .Bom_Loca = Loca_Code
            Return .Insert_Bom_Issue_Detail(Con)
        End With
    End Function

    ''' <summary>
    ''' The finished goods of line i (its plan in RefNo), costed at what was issued to the plan; the
    ''' plan line is then closed.
    ''' </summary>
    Private Function Insert_Recipe_Finished_Goods_Dtl(ByVal Recipe_Tran As Cls_Recipe_Management, ByVal i As Integer, ByVal Finished_No As Long, ByVal Comp_Code As Integer,
                                                      ByVal Prd_Cost As Double, ByVal Batch_Dtl_Code As Long, ByVal Ref_No As Long) As String
        With Recipe_Tran
            ' The plan number comes from the line's RefNo cell, and the recipe from its Code.
            .Recipe_Finished_Goods_No = CInt(Finished_No) : .Recipe_Finished_Goods_RefNo = CInt(Ref_No) : .Recipe_Finished_Goods_planno = CInt(Cell(i, "RefNo"))
            .Recipe_Finished_Goods_recipeCode = CInt(Cell(i, "Code")) : .Recipe_Finished_Goods_COMP = Comp_Code : .Recipe_Finished_Goods_BAtchdtlCode = CInt(Batch_Dtl_Code)
            .Recipe_Finished_Goods_Date = Prop_SystemDate : .Recipe_FinishedQty = Cell(i, "Qty")
            ' The planned quantity is read from that plan's line for this recipe item. A missing
            ' row or a null quantity gives 0.
            .Recipe_PlannedQty = Val(Con.GetValue_Params("Select isnull(Prd_Plan_Qty, 0) from Tran_Production_Plan_Dtl where Prd_Plan_No = @P0 and Prd_Plan_Item_code = @P1",
                                                         CLng(Cell(i, "RefNo")), CLng(Cell(i, "Code"))) & "")
            .Recipe_Item_cost = Prd_Cost : .Recipe_Item_Taxble_cost = Prd_Cost : .Recipe_Item_Selling = Cell(i, "Selling") : .Recipe_Item_Mrp = Cell(i, "Mrp")
            .Bom_Userid = Login_Id : .Bom_CtrCode = Till_Name
            Return .Insert_Production_Finished_Goods(Con)
        End With
    End Function

    Private Function Update_Batch_Sum_Recipe(ByVal Batch_Tran As Cls_Tran_Batch, ByVal Comp_Code As Integer, ByVal Loca_Code As Integer, ByVal i As Integer) As String
        ' The line is always treated as inward. The 0 transaction number is not read by
        ' Update_Batch_Sum.
        Return Update_Batch_Sum(Batch_Tran, i, Comp_Code, Loca_Code, 0, True)
    End Function

    ''' <summary>
    ''' The finished goods come in under detail row Batch_Dtl_Code at a unit cost of the issued cost
    ''' over the quantity made.
    ''' </summary>
    Private Function Insert_Batch_Dtl_Recipe(ByVal Batch_Tran As Cls_Tran_Batch, ByVal Finished_No As Long, ByVal Ref_No As Long, ByVal Batch_Dtl_Code As Long,
                                             ByVal Comp_Code As Integer, ByVal Loca_Code As Integer, ByVal i As Integer, ByVal Prd_Cost As Double) As String
        ' For example, an issued cost of 100 for a Qty of 8 gives a unit cost of 12.5. A quantity
        ' of 0 divides by 1.
        Dim Unit_Cost As Double = Math.Round(Prd_Cost / Math.Max(Cell(i, "Qty"), 1), 2)
        ' Insert_Batch_Dtl reads the receipt code and costs from the grid, so they are written
        ' into the line first. A Tax_Amt of 0 makes the taxable cost equal the unit cost, and
        ' these values then also show on screen.
        Set_Cell(i, "BatchDtlId", Batch_Dtl_Code)
        Set_Cell(i, "Rate", Unit_Cost)
        Set_Cell(i, "NetCost", Unit_Cost)
        Set_Cell(i, "Tax_Amt", 0)
        Return Insert_Batch_Dtl(Batch_Tran, i, Finished_No, Ref_No, Comp_Code, Loca_Code, True)
    End Function
#End Region

End Class
