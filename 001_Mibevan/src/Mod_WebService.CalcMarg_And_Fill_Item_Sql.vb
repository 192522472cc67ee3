' Works out prices for item-grid rows in purchase, order and opening-stock entry, and builds item
' and steward lookups from the master tables. CalcMarg reads cost, selling, MRP, margin and tax
' for one row through Get_Item_Grid_Value. It turns the price-fix mode in MarSel into one of three
' calculations: M finds margin from selling, S finds selling from cost, and C finds cost from MRP
' or selling. It then writes the result to the grid, or returns it through Price_Level_Selling.
' Sql is a shared variable, not a local, so CalcMarg, Get_Fill_Item_Sql and CreateStewardTable
' each overwrite the query the previous call left there.
Option Explicit On

Imports System.Data.SqlClient
Imports Bpartner.ClsTransaction
Partial Module Mod_WebService
    ''' <summary>
    ''' VatVal holds a margin percent, taken from ROI or Price_Fix_MarginPerc, not a tax rate.
    ''' Passing Price_Level_Selling = -99 selects price-level mode, and the rounded selling price
    ''' comes back through that ByRef argument. Price_Fix_Cost_OnMRP picks the base for mode C: 0
    ''' backs the margin out of MRP, 1 applies it to MRP, and any other value backs it out of
    ''' Selling.
    ''' </summary>
    Public Sub CalcMarg(ByVal Sender As Object, ByVal ColIndex As Integer, ByVal RowIndex As Integer,
                        ByVal EditingText As String, ByVal m_TransType As Transaction, ByVal RowCount As Integer, ByVal MarSel As String,
                        Optional ByVal Price_Fix_MarginPerc As Double = 0, Optional ByVal Price_Fix_RoundOff As Double = 0,
                        Optional ByVal Price_Fix_ByAmount As Boolean = False, Optional ByVal Price_Fix_RoundOff_Type As Integer = 0,
                        Optional ByVal Price_Fix_Apply_Mrp_as_Selling As Boolean = False,
                        Optional ByRef Price_Level_Selling As Double = 0,
                        Optional ByVal Price_Fix_Cost_OnMRP As Integer = -99)
        '10Jun2019
        Dim CostVal As Object, MrpVal As Object, SellingVal As Object, VatVal As Object
        Dim ConvUomCnt As Double
        Dim Calc_Granular_TotalAmt As Object
        Dim Calc_Granular_VatAmt As Object
        Dim Tax_Perc As Object
        Dim Selling_Tax_Amt As Object
        Dim Selling_Tax_Tot_Perc, Selling_Tax_Perc, Selling_Tax_Cess_Perc, Selling_Tax_Cess_Others As Double
        Dim Margin_Dv As New DataView
        Try
            Dim Grid As Bp_dataGridView

            Grid = Sender
            Dim Sender_name As String = Grid.Columns(ColIndex).Name

            ' Each value goes through Val, so non-numeric text counts as 0.
            CostVal = Val(Get_Item_Grid_Value(Sender, RowIndex, Sender_name, EditingText, RowCount, "NetCost"))
            SellingVal = Val(Get_Item_Grid_Value(Sender, RowIndex, Sender_name, EditingText, RowCount, "Selling"))
            MrpVal = Val(Get_Item_Grid_Value(Sender, RowIndex, Sender_name, EditingText, RowCount, "Mrp"))
            VatVal = Val(Get_Item_Grid_Value(Sender, RowIndex, Sender_name, EditingText, RowCount, "ROI"))
            ConvUomCnt = GetConvQty(Sender, RowCount, Nothing)

            ' Per-unit discount: adds whichever of the four discount-amount columns the grid has,
            ' then divides by Qty times the UOM conversion count. For example, discounts of 10 and
            ' 5 over 3 packs of 5 give 1 per unit. When that product is zero or negative, the
            ' total stays undivided.
            Calc_Granular_TotalAmt = 0
            If Not Grid.Get_Column_Index("Item_Discount_Amt_1") < 0 Then Calc_Granular_TotalAmt += Val(Get_Item_Grid_Value(Sender, RowIndex, Sender_name, EditingText, RowCount, "Item_Discount_Amt_1"))
            If Not Grid.Get_Column_Index("Item_Discount_Amt_2") < 0 Then Calc_Granular_TotalAmt += Val(Get_Item_Grid_Value(Sender, RowIndex, Sender_name, EditingText, RowCount, "Item_Discount_Amt_2"))
            If Not Grid.Get_Column_Index("Cash_Discount_Amt_1") < 0 Then Calc_Granular_TotalAmt += Val(Get_Item_Grid_Value(Sender, RowIndex, Sender_name, EditingText, RowCount, "Cash_Discount_Amt_1"))
            If Not Grid.Get_Column_Index("Cash_Discount_Amt_2") < 0 Then Calc_Granular_TotalAmt += Val(Get_Item_Grid_Value(Sender, RowIndex, Sender_name, EditingText, RowCount, "Cash_Discount_Amt_2"))
            If Val(Get_Item_Grid_Value(Sender, RowIndex, Sender_name, EditingText, RowCount, "Qty")) * ConvUomCnt > 0 Then Calc_Granular_TotalAmt /= (Val(Get_Item_Grid_Value(Sender, RowIndex, Sender_name, EditingText, RowCount, "Qty")) * ConvUomCnt)

            Selling_Tax_Amt = 0
            Calc_Granular_VatAmt = 0

            If m_TransType = Transaction.Nt_Purchase Or m_TransType = Transaction.Nt_PurchaseOrder Then
                ' The config table is reloaded on each call, for the Formula_Id the current row
                ' carries; on an offline POS Remove_DataTable keeps the loaded copy.
                Con.Remove_DataTable("Calc_Margin", False)
                If Con_DataSet.Tables.Contains("Calc_Margin") = False Then
                    Sql = "select Calc_AddTax, Calc_PartOfRate from Mast_Calc_Config where Calc_No = 4 and Calc_Formula_No = " & Val(Get_Item_Grid_Value(Sender, RowIndex, Sender_name, EditingText, RowCount, "Formula_Id"))
                    Con.Fill_DataSet(Sql, "Calc_Margin", False)
                End If
                ' Margin_Dv stays an empty view for other transaction types, so the tax adjustment
                ' in mode C only runs for purchases and purchase orders.
                Margin_Dv = New DataView(Con_DataSet.Tables("Calc_Margin"), "", "", DataViewRowState.CurrentRows)
                If Margin_Dv.Count > 0 Then
                    If Val(Margin_Dv.Item(0)("Calc_AddTax").ToString) = 1 Or Val(Margin_Dv.Item(0)("Calc_PartOfRate").ToString) = 1 Then
                        Calc_Granular_VatAmt = Val(Get_Item_Grid_Value(Sender, RowIndex, Sender_name, EditingText, RowCount, "Tax_Amt"))
                        ' Converts the row's tax amount to a per-unit figure, so it matches the
                        ' per-unit cost used by the profit formula in mode M.
                        If Val(Get_Item_Grid_Value(Sender, RowIndex, Sender_name, EditingText, RowCount, "Qty")) > 0 Then Calc_Granular_VatAmt /= (Val(Get_Item_Grid_Value(Sender, RowIndex, Sender_name, EditingText, RowCount, "Qty")) * ConvUomCnt)
                    End If
                End If

            ElseIf m_TransType = Transaction.Nt_OpeningStock Then
                ' Opening stock uses the row's Tax_Amt as it is, without dividing by quantity.
                Calc_Granular_VatAmt = Val(Get_Item_Grid_Value(Sender, RowIndex, Sender_name, EditingText, RowCount, "Tax_Amt"))
            End If

            ' The round-off defaults (5, type 2) apply only when Price_Level_Selling is 0. A
            ' price-level call keeps the values it passes in.
            If Price_Fix_RoundOff = 0 And Price_Level_Selling = 0 Then Price_Fix_RoundOff = 5
            If Price_Fix_RoundOff_Type = 0 And Price_Level_Selling = 0 Then Price_Fix_RoundOff_Type = 2
            ' A fixed margin from the caller replaces the row's ROI. In price-level mode it
            ' replaces ROI even when it is zero.
            If Price_Fix_MarginPerc <> 0 Or Price_Level_Selling = -99 Then VatVal = Price_Fix_MarginPerc
            ' The PF_ modes only adjust the inputs, then hand over to M, S or C. No branch maps to
            ' another PF_ name, so at most one of them applies.
            If MarSel = "PF_M" Then
                SellingVal = Val(Get_Item_Grid_Value(Sender, RowIndex, Sender_name, EditingText, RowCount, "Mrp"))
                MarSel = "M"
            End If
            If MarSel = "PF_BC" Then
                CostVal = Val(Get_Item_Grid_Value(Sender, RowIndex, Sender_name, EditingText, RowCount, "Rate"))
                MarSel = "S"
            End If
            If MarSel = "PF_NCWOD" Then
                CostVal += Calc_Granular_TotalAmt
                MarSel = "S"
            End If
            If MarSel = "PF_NC" Then MarSel = "S"
            ' Reverse pricing: the margin is negated, so mode S lowers the base. For example,
            ' selling 200 with margin 10 gives 200 + 200*(-10)/100 = 180.
            If MarSel = "PF_SP" Then
                CostVal = SellingVal
                VatVal *= (-1)
                MarSel = "S"
            End If
            If MarSel = "PF_MRP" Then
                CostVal = MrpVal
                VatVal *= (-1)
                MarSel = "S"
            End If

            ' With Price_Fix_Cost_OnMRP = 1, the negated margin makes mode C compute MRP less the
            ' margin percent. For example, MRP 100 at 20 gives 80.
            If MarSel = "COST_MRP" Then
                If Price_Fix_Cost_OnMRP = 1 Then VatVal *= (-1)
                MarSel = "C"
            End If

            ' Keeps (100 - VatVal) percent of the gap above cost and re-expresses it as a markup
            ' on cost. For example, MRP 120, cost 100 and VatVal 25 give a gap of 20; 20*75/100 =
            ' 15, which is a 15% markup, so mode S sets selling to 115.
            If MarSel = "PF_MARGIN_MRP" Or MarSel = "PF_MARGIN_SELLING" Then
                If MarSel = "PF_MARGIN_MRP" Then SellingVal = MrpVal - CostVal
                If MarSel = "PF_MARGIN_SELLING" Then SellingVal -= CostVal
                SellingVal = Val(SellingVal) * ((100 - VatVal) / 100)
                If CostVal <> 0 Then
                    VatVal = (Val(SellingVal) * 100) / CostVal
                Else
                    VatVal = 0
                End If
                MarSel = "S"
            End If

            ' By-amount pricing adds the margin to cost as a flat sum and zeroes the percent, so
            ' mode S yields cost plus that amount.
            If Price_Fix_ByAmount = True Then
                CostVal += VatVal
                VatVal = 0
            End If

            ' When Tax_IE is 0, selling is grossed up by the sales tax plus cess percent, rounded
            ' to 2 places, and then the flat additional cess is added. For example, 100 at 12%
            ' plus 1% cess, plus 2, gives 115. Mode S recomputes SellingVal from cost, so this
            ' step only affects mode M.
            If Val(Get_Item_Grid_Value(Sender, RowIndex, Sender_name, EditingText, RowCount, "Tax_IE")) = 0 Then
                Selling_Tax_Perc = Val(Get_Item_Grid_Value(Sender, RowIndex, Sender_name, EditingText, RowCount, "Sal_Tax_Perc"))
                Selling_Tax_Cess_Perc = Val(Get_Item_Grid_Value(Sender, RowIndex, Sender_name, EditingText, RowCount, "Cess_Perc"))
                Selling_Tax_Cess_Others = Val(Get_Item_Grid_Value(Sender, RowIndex, Sender_name, EditingText, RowCount, "Addl_Cess_Amt"))

                Selling_Tax_Tot_Perc = Selling_Tax_Perc
                If Selling_Tax_Cess_Perc <> 0 Then Selling_Tax_Tot_Perc += Selling_Tax_Cess_Perc

                SellingVal = SellingVal + Math.Round((SellingVal * Selling_Tax_Tot_Perc) / 100, 2)

                If Selling_Tax_Cess_Others <> 0 Then SellingVal = SellingVal + (Selling_Tax_Cess_Others)
            End If

            ' Mode M: ROI gets the markup on cost. For example, selling 118 on cost 100 gives 18
            ' before formatting.
            If MarSel = "M" Then
                If CostVal <> 0 Then
                    VatVal = Math.Round(((SellingVal - CostVal) * 100) / (CostVal), 4)
                Else
                    VatVal = 0
                End If
                If Not Grid.Get_Column_Index("ROI") < 0 Then Grid.Item("ROI", RowCount).Value = Format(VatVal, Format_AmtWithPaise)

                Selling_Tax_Perc = Val(Get_Item_Grid_Value(Sender, RowIndex, Sender_name, EditingText, RowCount, "Sal_Tax_Perc"))
                Selling_Tax_Cess_Perc = Val(Get_Item_Grid_Value(Sender, RowIndex, Sender_name, EditingText, RowCount, "Cess_Perc"))
                Selling_Tax_Cess_Others = Val(Get_Item_Grid_Value(Sender, RowIndex, Sender_name, EditingText, RowCount, "Addl_Cess_Amt"))
                Selling_Tax_Tot_Perc = Selling_Tax_Perc
                If Selling_Tax_Cess_Perc <> 0 Then Selling_Tax_Tot_Perc += Selling_Tax_Cess_Perc

                ' Tax contained in the tax-inclusive selling price after the flat cess is removed.
                ' For example, 118 at 18% holds 18.
                Selling_Tax_Amt = ((SellingVal - (Selling_Tax_Cess_Others)) / (100 + Selling_Tax_Tot_Perc)) * Selling_Tax_Tot_Perc

                ' Zero cost or zero selling gives a profit of 0 instead of dividing by zero.
                If CostVal <> 0 And SellingVal <> 0 Then
                    Dim Cost_Val As Double = Selling_Tax_Amt

                    ' Cost_Val holds the selling tax amount. With any cess, profit is a plain
                    ' margin on selling. Otherwise both sides are net of tax, using the per-unit
                    ' purchase tax. For example, selling 118 with tax 18 and cost 90 with no
                    ' purchase tax gives (100 - 90)*100/100 = 10.
                    If Selling_Tax_Cess_Others <> 0 Or Selling_Tax_Cess_Perc <> 0 Then

                        VatVal = Math.Round(((SellingVal - CostVal) * 100) / (SellingVal), 4)
                    Else
                        VatVal = Math.Round(((((SellingVal - Val(Selling_Tax_Amt)) - (CostVal - Val(Calc_Granular_VatAmt))) * 100) / (SellingVal - Val(Cost_Val))), 4)
                    End If

                Else
                    VatVal = 0
                End If
                If Not Grid.Get_Column_Index("Profit") < 0 Then Grid.Item("Profit", RowCount).Value = Format(VatVal, Format_AmtWithPaise)

            ElseIf MarSel = "S" Then

                ' Mode S: selling is cost marked up by VatVal percent.
                SellingVal = CostVal + ((CostVal * VatVal) / 100)

                ' Unless a fixed margin was passed, the figure is treated as tax-inclusive and the
                ' sales tax is taken out. For example, cost 100 at margin 18 and tax 18 gives 118,
                ' and 118 - 18 = 100.
                If Val(Get_Item_Grid_Value(Sender, RowIndex, Sender_name, EditingText, RowCount, "Tax_IE")) = 0 And Price_Fix_MarginPerc = 0 Then
                    Selling_Tax_Amt = (SellingVal / (100 + Val(Get_Item_Grid_Value(Sender, RowIndex, Sender_name, EditingText, RowCount, "Sal_Tax_Perc")))) * Val(Get_Item_Grid_Value(Sender, RowIndex, Sender_name, EditingText, RowCount, "Sal_Tax_Perc"))
                    SellingVal = SellingVal - Selling_Tax_Amt
                End If

                ' Price-level mode returns the formatted, rounded value through the ByRef argument
                ' and does not change the grid.
                If Price_Level_Selling = -99 Then
                    Price_Level_Selling = Format(SellingVal, Format_AmtWithPaise)

                    Price_Level_Selling = roundedoff(Price_Fix_RoundOff, Trim(Price_Level_Selling), Price_Fix_RoundOff_Type)
                Else
                    ' Selling is first written formatted, then read back and rounded by roundedoff
                    ' with the round-off amount and type. Mrp can optionally take the rounded
                    ' value.
                    Grid.Item("Selling", RowCount).Value = Format(SellingVal, Format_AmtWithPaise)
                    Grid.Item("Selling", RowCount).Value = roundedoff(Price_Fix_RoundOff, Trim(Get_Item_Grid_Value(Sender, RowIndex, Sender_name, EditingText, RowCount, "Selling")), Price_Fix_RoundOff_Type)
                    If Price_Fix_Apply_Mrp_as_Selling = True Then If Not Grid.Get_Column_Index("Mrp") < 0 Then Grid.Item("Mrp", RowCount).Value = Get_Item_Grid_Value(Sender, RowIndex, Sender_name, EditingText, RowCount, "Selling")
                End If
            ElseIf MarSel = "C" Then
                ' Mode C: cost is backed out of MRP or selling. For example, MRP 112 with margin
                ' 12 gives 112*100/112 = 100.
                If Price_Fix_Cost_OnMRP = 0 Then
                    CostVal = ((MrpVal / (100 + VatVal)) * 100)
                ElseIf Price_Fix_Cost_OnMRP = 1 Then
                    CostVal = (MrpVal + ((MrpVal * VatVal) / 100))
                Else
                    CostVal = ((SellingVal / (100 + VatVal)) * 100)
                End If

                ' For purchase rows whose step-4 formula adds tax or is part of rate, the Tax_Perc
                ' contained in the cost is removed. For example, 112 at 12% leaves 100.
                If Margin_Dv.Count > 0 Then
                    If Val(Margin_Dv.Item(0)("Calc_AddTax").ToString) = 1 Or Val(Margin_Dv.Item(0)("Calc_PartOfRate").ToString) = 1 Then
                        Tax_Perc = Val(Get_Item_Grid_Value(Sender, RowIndex, Sender_name, EditingText, RowCount, "Tax_Perc"))
                        CostVal -= ((CostVal / (100 + Tax_Perc)) * Tax_Perc)
                    End If
                End If

                '28Jun2021
                If Price_Fix_Cost_OnMRP >= 0 Then CostVal *= ConvUomCnt
                '28Jun2021

                If Not Grid.Get_Column_Index("NetCost") < 0 Then Grid.Item("NetCost", RowCount).Value = Format(CostVal, "#0.0000")

                ' Rate copies the NetCost just written, read back through Get_Item_Grid_Value.
                ' This happens for opening stock, or when Price_Fix_Cost_OnMRP is 0 or more, which
                ' is also when the cost was scaled by the UOM conversion count.
                If m_TransType = Transaction.Nt_OpeningStock Or Price_Fix_Cost_OnMRP >= 0 Then
                    If Not Grid.Get_Column_Index("Rate") < 0 Then Grid.Item("Rate", RowCount).Value = Format(Val(Get_Item_Grid_Value(Sender, RowIndex, Sender_name, EditingText, RowCount, "NetCost")), Format_AmtWithPaise)
                End If
            End If
            Grid = Nothing
        Catch ex As Exception
            ' Any error is reported through ShowErrorMsg and goes no further; values already
            ' written to the grid stay.
            ShowErrorMsg("ModItemGrid_Const", "CalcMarg", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Returns a query, without running it, for every calculation step linked to a formula category
    ''' through Mast_Formula_Cat_Dtl. The category code is concatenated into the text.
    ''' </summary>
    Private Function GetFormulaQuery(ByVal Formula_Cat_Code As Integer) As String
        Dim Sql As String

        Sql = "select Calc_Formula_No, Calc_No, Calc_Perc, Calc_Formula, Calc_Profitperc, Calc_AddSub, Calc_Order"
        Sql += ", Calc_PartOfRate, Calc_AddTax, Calc_Cat_precision, Calc_ExcludeTax"
        Sql += ", Calc_Bill_Wise, Calc_Total"
        Sql += " from Mast_Calc_Config"
        Sql += " inner join Mast_Formula_Cat_Dtl on med_edcc_no = Calc_No and med_for_cat_id = " & Formula_Cat_Code

        Return Sql
    End Function

    ''' <summary>
    ''' Jun 18 2021
    ''' </summary>
    Function Get_Fill_Item_Sql(ByVal Code As Long, ByVal Is_subquery As Boolean, Optional ByVal Prop_Multiple_Company_Code As Integer = 1,
                               Optional ByVal Prop_Multiple_Location_Code As Integer = 1)
        ' The function has no declared return type, so it returns the query as Object. In touch
        ' POS mode it lists all items with status 1 whose type is not 8, and Code is ignored.
        ' Otherwise it selects only the item whose Item_Code equals Code.
        Sql = "Select Item_Code, Item_Id, Item_Alias, Item_Name, Item_Short_Name, Item_LngShort_Name"
        If Is_TouchPOS Then
            ' Category and item orders of zero or less become 999, so unordered entries sort after
            ' ordered ones.
            Sql += ", Case when c.Maj_order > 0 then c.Maj_order else 999 end Maj_Order"
            Sql += ", Case when item_order > 0 then item_order else 999 end Item_Order"
            Sql += ", c.Maj_Code, c.Maj_Name"
            Sql += ", Batch_Code, Item_WS_1, Item_WS_2, Item_WS_3"
        End If
        Sql += ", Item_Basic_Cost, Item_Selling, Item_Net_Cost, Item_Mrp, Item_Disc_Perc, Item_Disc_Type"
        Sql += ", Item_Tax_Excempted, Item_Tax_IE, Item_Pur_TaxCode, Item_Sal_TaxCode"
        Sql += ", Item_Weight, Item_Decimal, Item_Uom"
        Sql += ", Item_Batch_Conf, Item_Pkd_Conf, Item_Exp_Conf, Item_Meter_Conf"
        Sql += ", Item_Is_Remind, Item_Remind_Qty"
        Sql += ", Item_Allow_Neg, Item_Allow_EditRate, Item_Allow_Discount, Item_Is_Weighable"
        Sql += ", Item_Is_Salesman"
        Sql += ", Item_Type"
        Sql += ", Item_Levy, Item_Addl_Cess_Rate"
        Sql += ", Item_Allow_Loyalty, Item_id_Proof"
        Sql += ", Item_Status, Ts"
        Sql += ", Tax_Perc as Sal_Tax_Perc, Tax_Sc as Sal_Tax_Sc, Tax_Cess_Others as Sal_Tax_Cess_Others"
        Sql += ", Tax_Cess_Perc as Sal_Tax_Cess_Perc, Tax_Slab_Code"
        Sql += ", isnull(Pl_Slab, 0) as Pl_Slab"
        Sql += ", Isnull(sld_inv_status, 0) as sld_inv_status"
        Sql += ", Uom_Count"
        Sql += " from Mast_Item with (nolock)"
        If Is_TouchPOS Then
            ' The inner join with Maj_Status = 1 drops items whose major category is inactive.
            Sql += " inner join (Select Maj_code, Maj_Name, Maj_Order, Maj_Status from Mast_Category_Major with (nolock)) c on c.Maj_code = Item_Cat_Major and c.Maj_Status = 1"
            Sql += " left outer join ("
            Sql += " Select Batch_Item_Code, Batch_Code, Batch_WS_Price1 as Item_WS_1, Batch_WS_Price2 as Item_WS_2, Batch_WS_Price3 as Item_WS_3"
            Sql += " from mast_item_batch with (nolock)"
            Sql += "    inner join ("
            ' Finds each item's highest Batch_Code within the company and location filter from
            ' Get_MCL_Filt. That batch supplies the wholesale prices.
            Sql += "    Select Max(Batch_Code) MaxBatch_Code"
            Sql += "    from mast_item_batch with (nolock)"
            Sql += Get_MCL_Filt("where", "Batch_Comp", Prop_Multiple_Company_Code, "Batch_Loca", Prop_Multiple_Location_Code, False)
            Sql += "    group by Batch_Item_Code"
            Sql += "    ) maxbatch on MaxBatch_Code = Batch_Code"
            Sql += " ) batch on Batch_Item_Code = Item_Code"
        End If
        Sql += " left outer join (Select Tax_Code, Tax_Perc, Tax_Sc, Tax_Cess_Others, Tax_Cess_Perc, Tax_Slab_Code from view_tax with (nolock)) S_Tax on Tax_Code = Item_Sal_TaxCode"
        ' Pl_Slab counts the price-level slabs per item; isnull turns no slabs into 0.
        Sql += " left outer join (select Pl_Item_Code, COUNT(*) Pl_Slab from Mast_Price_Level_Slab with (nolock) group by Pl_Item_Code) Pl on Pl_Item_Code = Item_Code"
        Sql += " left outer join ("
        ' Uom_Count counts the item's units that exist in Mast_Uom. Items with none get null,
        ' because no isnull is applied here.
        Sql += " Select Item_Code as Uom_Item_Code, Count(Item_Uom_Code) as Uom_Count"
        Sql += " from Mast_Item_Uom"
        Sql += " inner join Mast_Uom on Uom_Code = Item_Uom_Code"
        Sql += " group by Item_Code"
        Sql += " ) Uom on Uom_Item_Code = Item_Code"

        '01 Feb 2022 --- Get the Serial Type
        Sql += " left outer join ("
        ' sld_inv_status is the highest status among the detail rows of the item's serial type;
        ' isnull turns no match into 0.
        Sql += " Select sl_mast_code, max(sld_inv_status) sld_inv_status"
        Sql += " from Mast_Serialized_head"
        Sql += " inner join Mast_Serialized_dtl on sld_mast_code = sl_mast_code"
        Sql += " group by sl_mast_code"
        Sql += " ) Serial on sl_mast_code = item_serial_type"
        '01 Feb 2022 --- Get the Serial Type

        If Is_TouchPOS Then
            Sql += " where Item_Status = 1 and Item_Type <> 8"
            ' Ordering is left off when the query is used as a subquery.
            If Is_subquery = False Then Sql += " Order by Maj_Order, Item_Order, c.Maj_Name, Item_Name"

        Else
            ' Code is concatenated straight into the query text.
            Sql += " Where Item_Code = " & Code

        End If

        Get_Fill_Item_Sql = Sql
    End Function

    ''' <summary>
    ''' Jun 18 2021
    ''' </summary>
    Public Sub CreateStewardTable()
        ' Reloads the stewards with Stew_status = 1. The cached Mast_Steward table is removed
        ' first, so each call replaces it.
        Sql = "Select * from Mast_Steward where Stew_status = 1"
        Con.Remove_DataTable("Mast_Steward", False)
        Con.Fill_DataSet(Sql, "Mast_Steward", False)
    End Sub

End Module
