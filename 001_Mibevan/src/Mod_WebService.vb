' Recalculates the amounts in an item grid and the bill totals built from them, using formula rows
' loaded from the database for a formula category. Calc_Total walks the grid rows. For the edited
' row, or for every row when a refresh is asked for, it works out Amount, then applies each
' formula in Calc_Order to fill formula columns and build Net_Amt and NetCost. Every row with a
' quantity then passes its values to Calculate_formulaBased_Header_Total, after the header has
' been cleared once. Margin is worked out through CalcMarg, and quantity counts and payable
' figures are written into fixed rows of the Bp_Total grid.
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports Newtonsoft

Partial Module Mod_WebService
    Public Sub Calc_Total(ByVal Sender As Object, ByVal ColIndex As Integer, ByVal RowIndex As Integer, ByVal EditingText As String,
                             ByVal Bp_Total As DataGridView, ByVal m_TransType As ClsTransaction.Transaction, ByVal XmlDir As String, ByVal XmlFileName As String,
                          ByVal Table_Name As String, Optional ByVal RefreshTotal As Boolean = False, Optional ByVal HeaderCalculation As Boolean = False,
                        Optional ByVal Formula_Cat_Code As Int32 = 0, Optional ByVal Recall_Temp_Data As Boolean = True)


        Dim Calc_No As Integer, Formula As String
        Dim Qty As Double, FreeQty As Double, NetCost As Double, Amt As Double, Mrp As Double, SellingPrice As Double, TaxAmount As Double, DpQty As Double, Calc_Percent As Double, TotalCalc As Double
        Dim LevyTax As Double, TaxableAmt As Double, Amount_Calc_TaxAmount As Double, AdditiveCalculation As Double, IncludeTaxCalculation As Double, PricePerPack As Double, Conv_Qty As Double, No_Of_Item As Double
        ' Calc_Add_Cost starts at 0 and is set to 1 before use, so the NetCost steps that divide
        ' or multiply by it leave their values as they are.
        Dim Meter As Double, Qty_Meter As Double, ROI As Double, Total_NetCost As Double, Margin As Double, Formula_DT As New DataView, Formula_DT_Calc As New DataView, Cmd As String, Formula_ID As String, Calc_Add_Cost As Double = 0
        ' These counters add up over every row that has a quantity, not just the recalculated
        ' rows, and end up in row 109 of Bp_Total.
        Dim Qty_Calc As Double = 0, FreeQty_Calc As Double = 0
        Dim m_ColName As String
        Dim m_RowIndex As Int32
        Dim m_FormulaIndex As Int32
        Dim Sqlstr As String
        Dim M_OutValue As Double
        Dim Data_Format As String
        Dim Chk_Formula_ReadOnlyColumn As Boolean
        Dim Col_Idx As Int32
        Dim i As Integer
        ' The formula table is cached in Con_DataSet under a name per category, so each
        ' Formula_Cat_Code keeps its own set of formula rows.
        Dim DsName As String = "Formula_Calc_" & Formula_Cat_Code
        Try
            ' The database is queried only the first time a category is seen; later calls reuse
            ' the cached table, with its rows in Calc_Order.
            If Not Con_DataSet.Tables.Contains(DsName) Then
                Sqlstr = GetFormulaQuery(Formula_Cat_Code)
                Sql = Sqlstr
                Sql &= " Order by Calc_Order"
                Con.Fill_DataSet(Sql, DsName, False)
            End If

            ' Both views start unfiltered and sorted by Calc_No; they are rebuilt for each row
            ' below.
            Formula_DT = New DataView(Con_DataSet.Tables(DsName), "", "Calc_No", DataViewRowState.CurrentRows)
            Formula_DT_Calc = New DataView(Con_DataSet.Tables(DsName), "", "Calc_No", DataViewRowState.CurrentRows)
            If Calc_Add_Cost = 0 Then Calc_Add_Cost = 1
            If CType(Sender, Bp_dataGridView).Rows.Count > 0 Then
                ' Before the row loop, the header-clearing step gets the formula set of the first
                ' grid row, filtered by its Formula_Id and put in Calc_Order.
                Formula_DT = New DataView(Con_DataSet.Tables(DsName), "Calc_Formula_No = " & Val(CType(Sender, Bp_dataGridView).Item("Formula_Id", 0).Value), "Calc_Order", DataViewRowState.CurrentRows)
            End If

            ' The header totals are cleared first because the loop adds each row's share back
            ' through Calculate_formulaBased_Header_Total; without clearing, each call would add
            ' on top of the previous totals.
            Calculate_formulaBased_Header_ClearTotal(Bp_Total, Formula_DT, HeaderCalculation)
            With CType(Sender, Bp_dataGridView)
                m_ColName = .Columns(ColIndex).Name
                Dim Empty_Row_Count As Integer = 0
                For Row As Integer = 0 To .RowCount - 1
                    ' Only rows with both a non-zero Sno and a non-zero Code count as item lines;
                    ' other rows feed the empty-row counter at the end of the loop.
                    If Val(.Item("Sno", Row).Value) <> 0 And Val(.Item("Code", Row).Value) <> 0 Then
                        ' Quantities are read through Get_Item_Grid_Value, which is given the
                        ' edited column, row and text, so a row being typed in is judged by the
                        ' pending text as well as the stored cells.
                        If Val(Get_Item_Grid_Value(Sender, RowIndex, m_ColName, EditingText, Row, "Qty")) <> 0 Or Val(Get_Item_Grid_Value(Sender, RowIndex, m_ColName, EditingText, Row, "FreeQty")) <> 0 Or Val(Get_Item_Grid_Value(Sender, RowIndex, m_ColName, EditingText, Row, "Return_Qty")) <> 0 Then
                            ' Each row may use its own formula set. Formula_DT is sorted by
                            ' Calc_Order so formulas are applied in that sequence. Formula_DT_Calc
                            ' is sorted by Calc_No because DataView.Find below searches the sort
                            ' key.
                            Formula_DT = New DataView(Con_DataSet.Tables(DsName), "Calc_Formula_No = " & Val(.Item("Formula_Id", Row).Value), "Calc_Order", DataViewRowState.CurrentRows)
                            Formula_DT_Calc = New DataView(Con_DataSet.Tables(DsName), "Calc_Formula_No = " & Val(.Item("Formula_Id", Row).Value), "Calc_No", DataViewRowState.CurrentRows)
                            ' Line values are rebuilt only for the edited row, or for all rows on
                            ' a refresh; other rows keep their stored figures but still go through
                            ' the discount, total and quantity steps further down.
                            If RefreshTotal = True Or RowIndex = Row Then
                                If Formula_DT.Count = 0 Then
                                    ' Without formulas the totals are fixed. For example, Qty
                                    ' 3 at Rate 12.5 with Tax_Amt 4 gives Amount 37.5 and
                                    ' Net_Amt 41.5, and NetCost takes the same value as
                                    ' Net_Amt (a unit's cost once the step below divides it,
                                    ' as it does for a purchase or an opening stock line).
                                    Qty = Val(Get_Item_Grid_Value(Sender, RowIndex, m_ColName, EditingText, Row, "Qty"))
                                    Qty_Meter = 0
                                    If .Get_Column_Index("Meter") >= 0 Then
                                        Qty_Meter = Val(Get_Item_Grid_Value(Sender, RowIndex, m_ColName, EditingText, Row, "Meter"))
                                        If Val(Qty_Meter) = 0 Then Qty_Meter = 1
                                    End If

                                    .Item("Amount", Row).Value = Val(Qty) * Val(Get_Item_Grid_Value(Sender, RowIndex, m_ColName, EditingText, Row, "Rate"))

                                    .Item("Net_Amt", Row).Value = Val(.Item("Amount", Row).Value) + Val(Get_Item_Grid_Value(Sender, RowIndex, m_ColName, EditingText, Row, "Tax_Amt"))
                                    .Item("NetCost", Row).Value = Val(.Item("Net_Amt", Row).Value)
                                    .Item("Amount", Row).Value = Format(Val(.Item("Amount", Row).Value), Format_AmtWithPaise)
                                    .Item("Net_Amt", Row).Value = Format(Val(.Item("Net_Amt", Row).Value), Format_AmtWithPaise)
                                Else
                                    ' Total_NetCost is reset per row; while it stays 0, the
                                    ' purchase-type NetCost step below keeps setting NetCost back
                                    ' to Amount.
                                    Total_NetCost = 0
                                    Qty = Val(Get_Item_Grid_Value(Sender, RowIndex, m_ColName, EditingText, Row, "Qty"))
                                    Qty_Meter = 0
                                    ' When a Meter column exists, Qty is scaled by it, and a blank
                                    ' or zero meter counts as 1. For example, Qty 2 with Meter 3.5
                                    ' gives 7, and with Meter 0 gives 2.
                                    If .Get_Column_Index("Meter") >= 0 Then
                                        Qty_Meter = Val(Get_Item_Grid_Value(Sender, RowIndex, m_ColName, EditingText, Row, "Meter"))
                                        If Val(Qty_Meter) = 0 Then Qty_Meter = 1
                                        Qty = Qty * Qty_Meter

                                    End If
                                    .Item("Amount", Row).Value = Val(Qty) * Val(Get_Item_Grid_Value(Sender, RowIndex, m_ColName, EditingText, Row, "Rate"))
                                    ' For a purchase return, the Amount just computed is divided
                                    ' by the value GetIUQty returns for the row.
                                    If m_TransType = ClsTransaction.Transaction.Nt_Purchase_Return Then
                                        Dim IU_Qty As Long = GetIUQty(Sender, Row)
                                        .Item("Amount", Row).Value = Val(Get_Item_Grid_Value(Sender, RowIndex, m_ColName, EditingText, Row, "Amount")) / Val(IU_Qty)
                                    End If
                                    .Item("Amount", Row).Value = Format(Val(Get_Item_Grid_Value(Sender, RowIndex, m_ColName, EditingText, Row, "Amount")), Format_AmtWithPaise)
                                    FreeQty = Val(Get_Item_Grid_Value(Sender, RowIndex, m_ColName, EditingText, Row, "FreeQty"))

                                    Amt = Val(Get_Item_Grid_Value(Sender, RowIndex, m_ColName, EditingText, Row, "Amount"))
                                    ' Selling, Mrp and LevyTax are per-unit cells scaled by the
                                    ' meter-adjusted Qty, so they are line totals from here on.
                                    ' TaxableAmt is the amount less that levy.
                                    SellingPrice = Qty * Val(Get_Item_Grid_Value(Sender, RowIndex, m_ColName, EditingText, Row, "Selling"))
                                    Mrp = Qty * Val(Get_Item_Grid_Value(Sender, RowIndex, m_ColName, EditingText, Row, "Mrp"))
                                    LevyTax = Qty * Val(Get_Item_Grid_Value(Sender, RowIndex, m_ColName, EditingText, Row, "LevyTax"))
                                    ' The tax is worked out from the line amount and this row's
                                    ' formula view, and is passed on to Replace_Formula_2_Value
                                    ' with the other line figures.
                                    TaxAmount = Calculate_formulaBased_TaxAmount(Sender, ColIndex, RowIndex, EditingText, Row, Amt, 4, Formula_DT, True, i)
                                    TaxableAmt = Amt - LevyTax
                                    ' The line's net starts from its amount, as the bill's net (row 91 of
                                    ' Calculate_formulaBased_Header_Total) does; the formulas add to it.
                                    .Item("Net_Amt", Row).Value = Amt
                                    ' Each formula row may write one formula column and add a
                                    ' signed share to Net_Amt. It may also add to NetCost.
                                    For i = 0 To Formula_DT.Count - 1
                                        TotalCalc = 0
                                        Calc_No = Val(Formula_DT(i)("Calc_No").ToString)


                                        ' For a bill-wise percentage formula, the value comes from
                                        ' column 1 of the Bp_Total row whose index is held in
                                        ' FormulaContent(Calc_No, 3). It goes into the column
                                        ' named in FormulaContent(Calc_No, 1), and the column
                                        ' named in FormulaContent(Calc_No, 2) is blanked.
                                        If Val(Formula_DT(i)("Calc_Bill_Wise").ToString) = 1 And Val(Formula_DT(i)("Calc_Perc").ToString) = 1 Then
                                            TotalCalc = Val(Bp_Total(1, CInt(Val(FormulaContent(Calc_No, 3)))).Value)

                                            .Item(FormulaContent(Calc_No, 1), Row).Value = TotalCalc
                                            .Item(FormulaContent(Calc_No, 2), Row).Value = ""
                                        End If

                                        ' When header totals are being spread, a bill-wise flat
                                        ' amount that counts toward the total or the profit is
                                        ' shared among rows by their Amount.
                                        ' FormulaContent(Calc_No, 5) holds what is still left to
                                        ' share, and FormulaContent(Calc_No, 6) holds the
                                        ' percentage.
                                        If HeaderCalculation = True And Val(Formula_DT(i)("Calc_Bill_Wise").ToString) = 1 And Val(Formula_DT(i)("Calc_Perc").ToString) = 0 And (Val(Formula_DT(i)("Calc_Total").ToString) = 1 Or Val(Formula_DT(i)("Calc_Profitperc").ToString) = 1) Then
                                            Amount_Calc_TaxAmount = Val(Get_Item_Grid_Value(Sender, RowIndex, m_ColName, EditingText, Row, "Amount"))
                                            If Amount_Calc_TaxAmount <> 0 Then
                                                Calc_Percent = Val(FormulaContent(Calc_No, 6))
                                                TotalCalc = Val(FormulaContent(Calc_No, 5))
                                                ' The row's share is Amount × percentage / 100,
                                                ' rounded to 2 places, and is taken off the
                                                ' remainder. For example, Amount 70 at 5% gives
                                                ' 3.50, so a remainder of 10.00 drops to 6.50.
                                                .Item(FormulaContent(Calc_No, 2), Row).Value = Amount_Calc_TaxAmount * (Calc_Percent / 100)
                                                .Item(FormulaContent(Calc_No, 2), Row).Value = Math.Round(Val(Get_Item_Grid_Value(Sender, RowIndex, m_ColName, EditingText, Row, FormulaContent(Calc_No, 2))), 2)
                                                TotalCalc = Math.Round(TotalCalc, 2) - Val(Get_Item_Grid_Value(Sender, RowIndex, m_ColName, EditingText, Row, FormulaContent(Calc_No, 2)))
                                                Dim CName As String = ""
                                                ' When no further row has a name, this row also
                                                ' takes whatever is left. For example, a remainder
                                                ' of 3.49 against a computed share of 3.50 leaves
                                                ' −0.01, so the row gets 3.49. The shares then add
                                                ' up to the bill amount despite rounding.
                                                If (Row + 1) <= .RowCount - 1 Then CName = Trim(.Item("Name", Row + 1).Value)
                                                If CName = String.Empty Then
                                                    .Item(FormulaContent(Calc_No, 2), Row).Value = Val(Get_Item_Grid_Value(Sender, RowIndex, m_ColName, EditingText, Row, FormulaContent(Calc_No, 2))) + Math.Round(TotalCalc, 2)
                                                    TotalCalc = 0
                                                End If

                                                ' The reduced remainder is stored back so the next
                                                ' qualifying row continues from it.
                                                FormulaContent(Calc_No, 5) = TotalCalc
                                                .Item(FormulaContent(Calc_No, 2), Row).Value = Format(Val(Get_Item_Grid_Value(Sender, RowIndex, m_ColName, EditingText, Row, FormulaContent(Calc_No, 2))), Format_AmtWithPaise)
                                            End If
                                        End If
                                        Formula = Trim(Formula_DT(i)("Calc_Formula").ToString)
                                        ' M_OutValue is the formula text evaluated against this
                                        ' row's figures and the formula views.
                                        M_OutValue = Replace_Formula_2_Value(Sender, ColIndex, RowIndex, EditingText, Row, Formula_DT, Formula_DT_Calc, Formula, Qty, SellingPrice, Mrp, Amt, TaxAmount, TaxableAmt, i, m_TransType)

                                        ' The flag is cleared in one case only: the user is
                                        ' editing this formula's value column, that column is not
                                        ' tagged READONLY, and the first test does not hold. In
                                        ' every other case the computed value may overwrite the
                                        ' cell.
                                        If Val(Get_Item_Grid_Value(Sender, RowIndex, m_ColName, EditingText, Row, FormulaContent(Calc_No, 1))) = 0 And Val(Get_Item_Grid_Value(Sender, RowIndex, m_ColName, EditingText, Row, FormulaContent(Calc_No, 2))) <> 0 And ColIndex = Val(.Get_Column_Index(FormulaContent(Calc_No, 1))) Then
                                            'Not Allow Navigation to Read Only Column
                                            Chk_Formula_ReadOnlyColumn = True
                                        ElseIf (ColIndex = Val(.Get_Column_Index(FormulaContent(Calc_No, 2))) And .Columns(.Get_Column_Index(FormulaContent(Calc_No, 2))).Tag.ToString.ToUpper.Contains("READONLY")) = True Then
                                            Chk_Formula_ReadOnlyColumn = True
                                        ElseIf ColIndex <> Val(.Get_Column_Index(FormulaContent(Calc_No, 2))) Then
                                            'For Set Focus to First Editable Column of Current Calculation Formula Row
                                            Chk_Formula_ReadOnlyColumn = True
                                        Else
                                            Chk_Formula_ReadOnlyColumn = False
                                        End If

                                        Calc_No = Val(Formula_DT(i)("Calc_No").ToString)
                                        Col_Idx = Val(.Get_Column_Index(FormulaContent(Calc_No, 2)))

                                        ' A zero result with the flag cleared leaves the cell
                                        ' alone, so a value the user is typing is not replaced by
                                        ' 0.
                                        If M_OutValue <> 0 Or Chk_Formula_ReadOnlyColumn = True Then
                                            If Val(Formula_DT(i)("Calc_Cat_precision").ToString) <> 0 And Chk_Formula_ReadOnlyColumn = True Then
                                                'This Format Only Assign For First Time Load If Any Changes Occur In Set Them
                                                Data_Format = "#0." & StrDup(CInt(Formula_DT(i)("Calc_Cat_precision").ToString), "0")
                                                .Item(Col_Idx, Row).Value = Format(M_OutValue, Data_Format)
                                            Else

                                                ' The raw result is not written into the column the
                                                ' user is editing, so the typed value survives the
                                                ' recalculation.
                                                If ColIndex <> Col_Idx Then

                                                    .Item(Col_Idx, Row).Value = M_OutValue
                                                End If

                                            End If
                                        End If

                                        ' The value is read back from the cell, so what feeds the
                                        ' totals is whatever the cell now holds, whether computed
                                        ' or typed.
                                        M_OutValue = Val(.Item(Col_Idx, Row).Value)
                                        ' Find returns −1 when this Calc_No has no row in the
                                        ' Calc_No-sorted view; the value then goes on unsigned.
                                        m_RowIndex = Formula_DT_Calc.Find(Calc_No)
                                        If m_RowIndex >= 0 Then
                                            If Val(Formula_DT_Calc(m_RowIndex)("Calc_ExcludeTax").ToString) = 1 Then       'Not Add With Tax
                                                M_OutValue = M_OutValue * (-1)
                                            Else
                                                ' Calc_AddSub holds a sign that is joined to "1".
                                                ' For example, "-" gives −1 and the value is
                                                ' subtracted, while "+" or blank gives 1.
                                                M_OutValue = M_OutValue * Val(Formula_DT_Calc(m_RowIndex)("Calc_AddSub").ToString & "1")
                                            End If
                                            If Val(Formula_DT_Calc(m_RowIndex)("Calc_AddTax").ToString) = 0 And (Calc_No = 4 Or Calc_No = 5 Or Calc_No = 16 Or Calc_No = 22) Then
                                                'Add Without Tax Only For Tax ,LT, SF , GT AMount
                                                M_OutValue = 0
                                            End If
                                        End If

                                        ' Only formulas flagged with Calc_Total change Net_Amt,
                                        ' which started as the line amount.
                                        If Val(Formula_DT(i)("Calc_Total").ToString) = 1 Then
                                            .Item("Net_Amt", Row).Value = Val(Get_Item_Grid_Value(Sender, RowIndex, m_ColName, EditingText, Row, "Net_Amt")) + M_OutValue

                                        End If

                                        ' For purchase orders, purchases and receipt notes,
                                        ' NetCost is built from Amount plus the profit-percentage
                                        ' formulas. It is reset to Amount on each pass until one
                                        ' of those formulas makes Total_NetCost non-zero.
                                        If m_TransType = ClsTransaction.Transaction.Nt_PurchaseOrder Or m_TransType = ClsTransaction.Transaction.Nt_Purchase Or m_TransType = ClsTransaction.Transaction.Nt_Receipt_Note Then
                                            If Total_NetCost = 0 Then .Item("NetCost", Row).Value = Val(Get_Item_Grid_Value(Sender, RowIndex, m_ColName, EditingText, Row, "Amount"))
                                            If Val(Formula_DT(i)("Calc_Profitperc").ToString) = 1 Then
                                                'Profit Percentage 
                                                If Val(Formula_DT(i)("Calc_Total").ToString) = 0 Then M_OutValue = M_OutValue / Calc_Add_Cost
                                                .Item("NetCost", Row).Value = Get_Item_Grid_Value(Sender, RowIndex, m_ColName, EditingText, Row, "NetCost") + M_OutValue
                                                Total_NetCost = Val(Get_Item_Grid_Value(Sender, RowIndex, m_ColName, EditingText, Row, "NetCost"))
                                            End If
                                        End If
                                    Next
                                End If
                                ' For purchase-type, stock-transfer-in and opening-stock lines,
                                ' NetCost is turned into a cost per single item unless the user is
                                ' editing NetCost itself.
                                If m_TransType = ClsTransaction.Transaction.Nt_PurchaseOrder Or m_TransType = ClsTransaction.Transaction.Nt_Purchase Or m_TransType = ClsTransaction.Transaction.Nt_Receipt_Note Or m_TransType = ClsTransaction.Transaction.Nt_StockTransferIn Or m_TransType = ClsTransaction.Transaction.Nt_OpeningStock Then
                                    If ColIndex <> .Get_Column_Index("NetCost") Then
                                        Total_NetCost = Val(Get_Item_Grid_Value(Sender, RowIndex, m_ColName, EditingText, Row, "NetCost"))
                                        Conv_Qty = GetConvQty(Sender, Row, Nothing)
                                        ' Items count as Qty × conversion quantity plus FreeQty.
                                        ' For example, NetCost 240 with Qty 2, conversion 10 and
                                        ' FreeQty 4 gives 240 / 24 = 10.0000.
                                        No_Of_Item = (Val(Get_Item_Grid_Value(Sender, RowIndex, m_ColName, EditingText, Row, "Qty")) * Conv_Qty)
                                        No_Of_Item += Val(Get_Item_Grid_Value(Sender, RowIndex, m_ColName, EditingText, Row, "FreeQty"))
                                        ' A zero item count is treated as 1 so the division cannot
                                        ' fail.
                                        If No_Of_Item = 0 Then No_Of_Item = 1
                                        Total_NetCost = Total_NetCost / No_Of_Item
                                        ' Comparing a Double with Nothing tests it against 0, so a
                                        ' zero cost per item falls back to the row's Rate.
                                        If Val(Total_NetCost) = Nothing Then
                                            Total_NetCost = Val(Get_Item_Grid_Value(Sender, RowIndex, m_ColName, EditingText, Row, "Rate"))
                                        End If

                                        Total_NetCost = Total_NetCost * Calc_Add_Cost
                                        .Item("NetCost", Row).Value = Format(Total_NetCost, "#0.0000")
                                    End If
                                End If
                            End If
                            ' For sales-type documents, a row whose Allow_Discount is 0 has every
                            ' discount amount added back into Net_Amt. All its discount
                            ' percentages and amounts are then zeroed. This runs for every
                            ' qualifying row, whether or not it was recalculated.
                            If m_TransType = ClsTransaction.Transaction.nt_sales Or m_TransType = ClsTransaction.Transaction.Nt_Sales_Estimate Or m_TransType = ClsTransaction.Transaction.Nt_Sales_Return Or m_TransType = ClsTransaction.Transaction.Nt_Scrap_Return Or m_TransType = ClsTransaction.Transaction.Nt_Sales_Delivery_Note Or m_TransType = ClsTransaction.Transaction.Nt_Sales_Order Then
                                If .Item("Allow_Discount", Row).Value = 0 Then


                                    ' The discount amounts are added back before they are zeroed.
                                    ' For example, Net_Amt 90 with an item discount of 10 becomes
                                    ' 100.
                                    .Item("Net_Amt", Row).Value = Val(.Item("Net_Amt", Row).Value) + Val(.Item("Item_Discount_Amt_1", Row).Value)
                                    If .Get_Column_Index("Item_Discount_Amt_2") >= 0 Then
                                        .Item("Net_Amt", Row).Value = Val(.Item("Net_Amt", Row).Value) + Val(.Item("Item_Discount_Amt_2", Row).Value)
                                    End If

                                    .Item("Net_Amt", Row).Value = Val(.Item("Net_Amt", Row).Value) + Val(.Item("Cash_Discount_Amt_1", Row).Value)
                                    If .Get_Column_Index("Cash_Discount_Amt_2") >= 0 Then
                                        .Item("Net_Amt", Row).Value = Val(.Item("Net_Amt", Row).Value) + Val(.Item("Cash_Discount_Amt_2", Row).Value)
                                    End If
                                    If .Get_Column_Index("Cash_Discount_Amt_3") >= 0 Then
                                        .Item("Net_Amt", Row).Value = Val(.Item("Net_Amt", Row).Value) + Val(.Item("Cash_Discount_Amt_3", Row).Value)
                                    End If
                                    ' Columns with a number suffix, and the rate discount, are
                                    ' optional in the grid, so each is touched only when its
                                    ' column exists.
                                    If .Get_Column_Index("Rate_Discount_Amt") >= 0 Then
                                        .Item("Net_Amt", Row).Value = Val(.Item("Net_Amt", Row).Value) + Val(.Item("Rate_Discount_Amt", Row).Value)
                                    End If


                                    .Item("Item_Discount_Perc_1", Row).Value = 0
                                    If .Get_Column_Index("Item_Discount_Amt_2") >= 0 Then
                                        .Item("Item_Discount_Perc_2", Row).Value = 0
                                    End If
                                    .Item("Item_Discount_Amt_1", Row).Value = 0
                                    If .Get_Column_Index("Item_Discount_Amt_2") >= 0 Then
                                        .Item("Item_Discount_Amt_2", Row).Value = 0
                                    End If


                                    .Item("Cash_Discount_Perc_1", Row).Value = 0
                                    If .Get_Column_Index("Cash_Discount_Amt_2") >= 0 Then
                                        .Item("Cash_Discount_Perc_2", Row).Value = 0
                                    End If
                                    If .Get_Column_Index("Cash_Discount_Amt_3") >= 0 Then
                                        .Item("Cash_Discount_Perc_3", Row).Value = 0
                                    End If
                                    .Item("Cash_Discount_Amt_1", Row).Value = 0
                                    If .Get_Column_Index("Cash_Discount_Amt_2") >= 0 Then
                                        .Item("Cash_Discount_Amt_2", Row).Value = 0
                                    End If
                                    If .Get_Column_Index("Cash_Discount_Amt_3") >= 0 Then
                                        .Item("Cash_Discount_Amt_3", Row).Value = 0
                                    End If
                                    ' Rate_Discount is cleared only when the Rate_Discount_Amt
                                    ' column exists.
                                    If .Get_Column_Index("Rate_Discount_Amt") >= 0 Then
                                        .Item("Rate_Discount", Row).Value = 0
                                    End If
                                    If .Get_Column_Index("Rate_Discount_Amt") >= 0 Then
                                        .Item("Rate_Discount_Amt", Row).Value = 0
                                    End If



                                End If
                            End If
                            ' Every row with a quantity adds into the header totals cleared before
                            ' the loop, so the bill totals always cover all lines.
                            Calculate_formulaBased_Header_Total(Sender, ColIndex, RowIndex, EditingText, Bp_Total, Row, Formula_DT, Formula_DT_Calc, HeaderCalculation)

                            If RefreshTotal = True Or RowIndex = Row Then

                                ' Margin is worked out only for recalculated rows. Outside excise
                                ' registers and indent requests, editing ROI runs the "S" mode,
                                ' and only for purchases. Any other change runs "M".
                                If (m_TransType <> ClsTransaction.Transaction.Nt_Excise_Register) And Not (m_TransType = ClsTransaction.Transaction.Nt_IndentRequest) Then
                                    If ColIndex = .Get_Column_Index("ROI") And RefreshTotal = False Then
                                        If m_TransType = ClsTransaction.Transaction.Nt_Purchase Then  '' Added ondt 27/11/2010 For Appling the formulae only in purchase. 
                                            CalcMarg(Sender, ColIndex, RowIndex, EditingText, m_TransType, Row, "S", 0, 0, False, 0, False, 0, -99)
                                        End If
                                    Else
                                        CalcMarg(Sender, ColIndex, RowIndex, EditingText, m_TransType, Row, "M", 0, 0, False, 0, False, 0, -99)
                                    End If
                                Else
                                    ' For excise registers and indent requests, a row with a batch
                                    ' detail id, or with an ROI of zero or less, uses "M";
                                    ' otherwise it uses "C".
                                    If Val(Get_Item_Grid_Value(Sender, RowIndex, m_ColName, EditingText, Row, "BatchDtlId")) <> 0 Or Val(Get_Item_Grid_Value(Sender, RowIndex, m_ColName, EditingText, Row, "ROI")) <= 0 Then
                                        CalcMarg(Sender, ColIndex, RowIndex, EditingText, m_TransType, Row, "M", 0, 0, False, 0, False, 0, -99)
                                    Else
                                        CalcMarg(Sender, ColIndex, RowIndex, EditingText, m_TransType, Row, "C", 0, 0, False, 0, False, 0, -99)
                                    End If

                                End If
                            End If

                            ' Quantity counting uses Qty × conversion quantity, but a row whose
                            ' Decimal_Point is above zero counts as a single item, however much of
                            ' it is entered.
                            If Val(Get_Item_Grid_Value(Sender, RowIndex, m_ColName, EditingText, Row, "Qty")) > 0 Then
                                Conv_Qty = GetConvQty(Sender, Row, Nothing)
                                No_Of_Item = (Val(Get_Item_Grid_Value(Sender, RowIndex, m_ColName, EditingText, Row, "Qty")) * Conv_Qty)
                                If Val(Get_Item_Grid_Value(Sender, RowIndex, m_ColName, EditingText, Row, "Decimal_Point")) > 0 Then
                                    No_Of_Item = 1
                                End If

                                Qty_Calc += No_Of_Item
                                FreeQty_Calc += Val(Get_Item_Grid_Value(Sender, RowIndex, m_ColName, EditingText, Row, "FreeQty"))
                            End If

                            ' The grid is saved through WriteData only on a refresh or a header
                            ' recalculation, not on an ordinary single-row edit.
                            If RefreshTotal = True Or HeaderCalculation = True Then WriteData(CType(Sender, Bp_dataGridView), XmlDir, XmlFileName, Table_Name, False, 0, m_TransType, True, Recall_Temp_Data, -1)
                        End If
                        Empty_Row_Count = 0
                    Else
                        ' The counter is reset by each item line, so the loop stops only after 11
                        ' rows in a row lack an Sno or Code. Rows after such a gap are not
                        ' counted.
                        If Val(Empty_Row_Count) >= 10 Then
                            Exit For
                        Else
                            Empty_Row_Count += 1
                        End If

                    End If

                Next
                With Bp_Total
                    ' Row 109 carries the total item count in its value and the total free
                    ' quantity in its Tag.
                    .Item(1, 109).Value = Qty_Calc

                    .Item(1, 109).Tag = FreeQty_Calc   '/// HERE ADDED ON 27/07/16 FOR SENDING CONVERTED QTY IN EDITVALIDATE() 
                End With
                With Bp_Total
                    'Added on 27/01/2021 For Payable
                    If Val(.Item(1, 40).Value) <> 0 Then

                        ' When row 40 holds a value, row 91 is adjusted: rows 81 to 84 are taken
                        ' off and rows 85 to 87 and 90 are added on, then the result is formatted
                        ' as an amount.
                        .Item(1, 91).Value = Val(.Item(1, 91).Value) - Val(.Item(1, 81).Value) - Val(.Item(1, 82).Value) - Val(.Item(1, 83).Value) - Val(.Item(1, 84).Value) + Val(.Item(1, 85).Value) + Val(.Item(1, 86).Value) + Val(.Item(1, 87).Value) + Val(.Item(1, 90).Value)
                        .Item(1, 91).Value = Format(Val(.Item(1, 91).Value), Format_AmtWithPaise)
                    End If
                    If Val(.Item(1, 88).Value) <> 0 Then
                        ' When row 88 holds a value, row 92 shows row 91 less row 88 under its own
                        ' label, and is made visible at row 91's height. Otherwise it is hidden.
                        .Item(1, 92).Value = Format(Val(.Item(1, 91).Value) - Val(.Item(1, 88).Value), Format_AmtWithPaise)
                        .Item(0, 92).Value = "Payable after PRA"
                        If .Rows(92).Visible = False Then
                            .Rows(92).Visible = True
                            .Rows(92).Height = .Rows(91).Height
                        End If
                    Else
                        If .Rows(92).Visible = True Then .Rows(92).Visible = False
                    End If
                End With
            End With

        Catch ex As Exception
            ' Any error in the calculation is shown through ShowErrorMsg and the method ends,
            ' leaving any cells already written as they are.
            Call ShowErrorMsg("ModItemGrid_Const", "Calc_Total", ex, "", MsgBoxStyle.Critical)
            Exit Sub
        Finally
            ' The views are disposed whether the calculation finished or failed.
            Formula_DT.Dispose()
            Formula_DT_Calc.Dispose()
        End Try
    End Sub
End Module
