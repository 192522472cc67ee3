' Loads and parses the data that transaction entry screens use for stock and pricing. The first
' routine builds a filter from parent item codes and reloads the item batches that still have
' stock into the shared dataset. Two parsers read fixed-width weighing-scale codes, for weight
' labels and for unit labels, using configured positions. The parsers fill the scanned item code,
' quantity and rate on the passed variable object. A grid routine converts tax-inclusive rates to
' tax-exclusive rates once per row.
Imports Bp_Panel
Imports System.Data.SqlClient
Imports System.Data.Common
Partial Module ModTransaction

    ''' <summary>
    ''' Batch_Sum_Qry is ByRef and may already hold conditions from the caller. New item conditions
    ''' are appended to it, and the caller sees the grown filter afterwards. When ChkOffline returns
    ''' True, the filter is used exactly as passed in.
    ''' </summary>
    Public Sub Set_Stock_Update_Batch_Detail(ByVal ActionType As String, ByVal Prop_Voucher_Code As Integer, ByVal Tran_No As Long, ByRef Batch_Sum_Qry As String)
        Dim Dv_Sum_Gr_Item As New DataView

        Try
            If ChkOffline() = True Then
            Else
                If Con_DataSet.Tables.Contains("Stock_Update_Parent_Child_Batch_Detail") = True Then
                    Dv_Sum_Gr_Item = New DataView(Con_DataSet.Tables("Stock_Update_Parent_Child_Batch_Detail"), "", "", DataViewRowState.CurrentRows)

                    For icnt = 0 To Dv_Sum_Gr_Item.Count - 1
                        ' Seeding with "1=-1" gives the first " or " a false left-hand term. For
                        ' parent items 5 and 9 the filter becomes "1=-1 or BatchDtl_Item_Code = 5
                        ' or BatchDtl_Item_Code = 9". That matches only the listed items.
                        If Batch_Sum_Qry = "" Then Batch_Sum_Qry = "1=-1"
                        If Batch_Sum_Qry <> String.Empty Then Batch_Sum_Qry = Batch_Sum_Qry & " or "
                        Batch_Sum_Qry = Batch_Sum_Qry & "BatchDtl_Item_Code = " & Val(Dv_Sum_Gr_Item(icnt)("Parent_Item_Code") & "")
                    Next
                End If
            End If

            ' Available stock is the batch's current stock minus BilledQty. The same expression
            ' appears under two aliases, so later code can read either column name.
            Sql = "Select BatchDtl_Code, BatchDtl_Batch_Code, BatchDtl_Item_Code, BatchDtl_Pur_Taxable, BatchDtl_Pur_Tax_Amt, (BatchDtl_Cur_Stock - isnull(BilledQty,0)) as BatchDtl_Cur_Stock, (BatchDtl_Cur_Stock - isnull(BilledQty,0)) as BatchDtl_Batch_Cur_Stock"
            Sql = Sql & " from Mast_Item_Batch_Dtl"

            ' With an empty ActionType, the derived table holds one row keyed -1. No real batch
            ' code should match it, so BilledQty falls back to 0 through isnull. In other cases it
            ' is the summed ledger quantity that this transaction number and voucher type have
            ' already posted against each batch.
            If ActionType.ToUpper = "" Then
                Sql = Sql & " left outer join ("
                Sql = Sql & " Select -1 as StkLed_BatchDtl_Code, 0 as BilledQty "
                Sql = Sql & " ) edit on StkLed_BatchDtl_Code = BatchDtl_Code"
            Else
                Sql = Sql & " left outer join ("
                Sql = Sql & " Select StkLed_BatchDtl_Code, Sum(StkLed_Qty) as BilledQty "
                Sql = Sql & " from Tran_Stock_Ledger with (nolock)"
                Sql = Sql & " where StkLed_Tran_No = " & Val(Tran_No) & " and StkLed_Tran_Type = " & Val(Prop_Voucher_Code) & ""
                Sql = Sql & " group by StkLed_BatchDtl_Code"
                Sql = Sql & " ) edit on StkLed_BatchDtl_Code = BatchDtl_Code"
            End If

            Sql = Sql & " where (" & Batch_Sum_Qry & ")"
            ' Only batches with a positive remaining quantity are returned.
            Sql = Sql & " and (BatchDtl_Cur_Stock - isnull(BilledQty,0)) > 0"

            ' The old table is dropped before refilling, so the dataset holds one current copy of
            ' "Stock_Update_Batch_Detail".
            Con.Remove_DataTable("Stock_Update_Batch_Detail", False)
            Con.Fill_DataSet(Sql, "Stock_Update_Batch_Detail", False)
        Catch ex As Exception
            Call ShowErrorMsg("ModTransaction", "Set_Stock_Update_Batch_Detail", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the scanned item code, or -1 when the text does not match the weight-label layout or
    ''' parsing throws. Weight and rate go into ClsVar as side effects.
    ''' </summary>
    Function Check_WeighingScale_Weight(ByVal Cell_Data As String, ByVal ClsVar As Cls_Variable) As Int64
        Try
            ' A label is recognised only if its trimmed length equals the configured total width
            ' and the configured prefix appears at its position.
            If Cell_Data.Trim.Length = Config_Var_Weight_Total_Width And Mid(Cell_Data, Config_Var_Weight_Prefix_Position, Config_Var_Weight_Prefix_Width) = Config_Var_Weight_Prefix Then

                ClsVar.Var_Scanned_ItemCode = Mid(Cell_Data, Config_Var_Weight_ItemCode_Position, Config_Var_Weight_ItemCode_Width)
                ' Mode 1 looks up Item_Code by the numeric value of the code slice. Mode 2 looks
                ' it up by the raw slice text with quotes doubled. Any other mode uses the slice's
                ' numeric value as the item code directly.
                If Val(Config_Var_Weight_ItemId_as_Code) = 1 Then
                    ClsVar.Var_Scanned_ItemCode = Con.GetValue("Select Item_Code from Mast_Item where Item_Id = '" & Val(ClsVar.Var_Scanned_ItemCode) & "'")
                ElseIf Val(Config_Var_Weight_ItemId_as_Code) = 2 Then
                    ClsVar.Var_Scanned_ItemCode = Con.GetValue("Select Item_Code from Mast_Item where Item_Id = '" & Replace(ClsVar.Var_Scanned_ItemCode, "'", "''") & "'")
                Else
                    ClsVar.Var_Scanned_ItemCode = Val(ClsVar.Var_Scanned_ItemCode)
                End If
                If Val(Config_Var_Weight_Weight_Position) > 0 Then
                    ' A non-zero precision splits the field into integer and fraction digits with
                    ' a decimal point between them. With position 8, width 5, precision 3 and
                    ' digits "01250", this yields "01" & "." & "250", which Val turns into 1.25.
                    If Val(Config_Var_Weight_Weight_Precision) <> 0 Then
                        ClsVar.Var_Scanned_Weighing_Scale = Mid(Cell_Data, Config_Var_Weight_Weight_Position, (Config_Var_Weight_Weight_Width - Config_Var_Weight_Weight_Precision)) & "." & Mid(Cell_Data, Config_Var_Weight_Weight_Position + (Config_Var_Weight_Weight_Width - Config_Var_Weight_Weight_Precision), Config_Var_Weight_Weight_Precision)
                    Else
                        ClsVar.Var_Scanned_Weighing_Scale = Mid(Cell_Data, Config_Var_Weight_Weight_Position, Config_Var_Weight_Weight_Width)
                    End If
                    ClsVar.Var_Scanned_Weighing_Scale = Val(ClsVar.Var_Scanned_Weighing_Scale)
                End If

                If Val(Config_Var_Weight_Amount_Position) > 0 Then
                    If Val(Config_Var_Weight_Amount_Precision) <> 0 Then
                        ClsVar.Var_Scanned_Weighing_Scale_Rate = Mid(Cell_Data, Config_Var_Weight_Amount_Position, (Config_Var_Weight_Amount_Width - Config_Var_Weight_Amount_Precision)) & "." & Mid(Cell_Data, Config_Var_Weight_Amount_Position + (Config_Var_Weight_Amount_Width - Config_Var_Weight_Amount_Precision), Config_Var_Weight_Amount_Precision)
                    Else
                        ClsVar.Var_Scanned_Weighing_Scale_Rate = Mid(Cell_Data, Config_Var_Weight_Amount_Position, Config_Var_Weight_Amount_Width)
                    End If
                    ' The label amount is turned into a per-unit rate by dividing by the weight
                    ' parsed above. The weight step must run first.
                    ClsVar.Var_Scanned_Weighing_Scale_Rate = Val(ClsVar.Var_Scanned_Weighing_Scale_Rate) / Val(ClsVar.Var_Scanned_Weighing_Scale)
                End If

                ' This block runs after the amount block. When a rate field is also configured, it
                ' overwrites the rate derived from the amount.
                If Val(Config_Var_Weight_Rate_Position) > 0 Then
                    If Val(Config_Var_Weight_Rate_Precision) <> 0 Then
                        ClsVar.Var_Scanned_Weighing_Scale_Rate = Mid(Cell_Data, Config_Var_Weight_Rate_Position, (Config_Var_Weight_Rate_Width - Config_Var_Weight_Rate_Precision)) & "." & Mid(Cell_Data, Config_Var_Weight_Rate_Position + (Config_Var_Weight_Rate_Width - Config_Var_Weight_Rate_Precision), Config_Var_Weight_Rate_Precision)
                    Else
                        ClsVar.Var_Scanned_Weighing_Scale_Rate = Mid(Cell_Data, Config_Var_Weight_Rate_Position, Config_Var_Weight_Rate_Width)
                    End If
                    ClsVar.Var_Scanned_Weighing_Scale_Rate = Val(ClsVar.Var_Scanned_Weighing_Scale_Rate)
                End If
                Check_WeighingScale_Weight = ClsVar.Var_Scanned_ItemCode
                Exit Function
            Else
                Check_WeighingScale_Weight = -1
            End If
        Catch ex As Exception
            Check_WeighingScale_Weight = -1
        End Try
    End Function
    ''' <summary>
    ''' Same layout logic as the weight parser, but it uses the unit-label settings. The parsed
    ''' quantity is stored in Var_Scanned_Weighing_Scale, and the rate is taken from either an
    ''' amount or a rate field.
    ''' </summary>
    Function Check_WeighingScale_Unit(ByVal Cell_Data As String, ByVal ClsVar As Cls_Variable) As Int64
        Try
            If Cell_Data.Trim.Length = Config_Var_Unit_Total_Width And Mid(Cell_Data, Config_Var_Unit_Prefix_Position, Config_Var_Unit_Prefix_Width) = Config_Var_Unit_Prefix Then
                ClsVar.Var_Scanned_ItemCode = Mid(Cell_Data, Config_Var_Unit_ItemCode_Position, Config_Var_Unit_ItemCode_Width)
                If Val(Config_Var_Unit_ItemId_as_Code) = 1 Then
                    ClsVar.Var_Scanned_ItemCode = Con.GetValue("Select Item_Code from Mast_Item where Item_Id = '" & Val(ClsVar.Var_Scanned_ItemCode) & "'")
                ElseIf Val(Config_Var_Unit_ItemId_as_Code) = 2 Then
                    ClsVar.Var_Scanned_ItemCode = Con.GetValue("Select Item_Code from Mast_Item where Item_Id = '" & Replace(ClsVar.Var_Scanned_ItemCode, "'", "''") & "'")
                Else
                    ClsVar.Var_Scanned_ItemCode = Val(ClsVar.Var_Scanned_ItemCode)
                End If
                If Val(Config_Var_Unit_Qty_Position) > 0 Then
                    If Val(Config_Var_Unit_Qty_Precision) <> 0 Then
                        ClsVar.Var_Scanned_Weighing_Scale = Mid(Cell_Data, Config_Var_Unit_Qty_Position, (Config_Var_Unit_Qty_Width - Config_Var_Unit_Qty_Precision)) & "." & Mid(Cell_Data, Config_Var_Unit_Qty_Position + (Config_Var_Unit_Qty_Width - Config_Var_Unit_Qty_Precision), Config_Var_Unit_Qty_Precision)
                    Else
                        ClsVar.Var_Scanned_Weighing_Scale = Mid(Cell_Data, Config_Var_Unit_Qty_Position, Config_Var_Unit_Qty_Width)
                    End If
                    ClsVar.Var_Scanned_Weighing_Scale = Val(ClsVar.Var_Scanned_Weighing_Scale)
                End If

                If Val(Config_Var_Unit_Amount_Position) > 0 Then
                    If Val(Config_Var_Unit_Amount_Precision) <> 0 Then
                        ClsVar.Var_Scanned_Weighing_Scale_Rate = Mid(Cell_Data, Config_Var_Unit_Amount_Position, (Config_Var_Unit_Amount_Width - Config_Var_Unit_Amount_Precision)) & "." & Mid(Cell_Data, Config_Var_Unit_Amount_Position + (Config_Var_Unit_Amount_Width - Config_Var_Unit_Amount_Precision), Config_Var_Unit_Amount_Precision)
                    Else
                        ClsVar.Var_Scanned_Weighing_Scale_Rate = Mid(Cell_Data, Config_Var_Unit_Amount_Position, Config_Var_Unit_Amount_Width)
                    End If
                    ' The amount is divided by the quantity parsed just before it. For example, an
                    ' amount of 50 on a quantity of 2 gives a rate of 25.
                    ClsVar.Var_Scanned_Weighing_Scale_Rate = Val(ClsVar.Var_Scanned_Weighing_Scale_Rate) / Val(ClsVar.Var_Scanned_Weighing_Scale)
                End If

                If Val(Config_Var_Unit_Rate_Position) > 0 Then
                    If Val(Config_Var_Unit_Rate_Precision) <> 0 Then
                        ClsVar.Var_Scanned_Weighing_Scale_Rate = Mid(Cell_Data, Config_Var_Unit_Rate_Position, (Config_Var_Unit_Rate_Width - Config_Var_Unit_Rate_Precision)) & "." & Mid(Cell_Data, Config_Var_Unit_Rate_Position + (Config_Var_Unit_Rate_Width - Config_Var_Unit_Rate_Precision), Config_Var_Unit_Rate_Precision)
                    Else
                        ClsVar.Var_Scanned_Weighing_Scale_Rate = Mid(Cell_Data, Config_Var_Unit_Rate_Position, Config_Var_Unit_Rate_Width)
                    End If
                    ClsVar.Var_Scanned_Weighing_Scale_Rate = Val(ClsVar.Var_Scanned_Weighing_Scale_Rate)
                End If
                Check_WeighingScale_Unit = ClsVar.Var_Scanned_ItemCode
                Exit Function
            Else
                Check_WeighingScale_Unit = -1
            End If
        Catch ex As Exception
            Check_WeighingScale_Unit = -1
        End Try
    End Function
    ''' <summary>
    ''' Returns an empty string on success or a titled error message on exception. Rows changed
    ''' before the error keep their new rates.
    ''' </summary>
    Public Function Deduct_Tax_From_Rate(ByVal Bp_Item As Bp_dataGridView) As String
        Dim M_Error_String As String = ""
        Dim B As Integer = 0
        Dim amt_DEDUCT As Double = 0

        Try
            For i = 0 To Bp_Item.RowCount - 1
                ' A row counts as filled only when Sno is non-zero and Name is not blank.
                If Val(Bp_Item.Item("Sno", i).Value) <> 0.0# And Trim(Bp_Item.Item("Name", i).Value) <> String.Empty Then
                    ' Rows marked in Old_Details are skipped, so repeated calls do not deduct tax
                    ' twice.
                    If Trim(Bp_Item.Item("Old_Details", i).Value) = "" Then
                        ' Rate is treated as tax-inclusive, and the tax share is Rate / (100 +
                        ' Tax_Perc) * Tax_Perc. With a rate of 118 and a tax of 18 percent, the
                        ' tax is 18 and the new rate is 100.
                        amt_DEDUCT = Math.Round(Val(Bp_Item.Item("Rate", i).Value) / (100.0# + Val(Bp_Item.Item("Tax_Perc", i).Value)) * Val(Bp_Item.Item("Tax_Perc", i).Value), 2)
                        Bp_Item.Item("Rate", i).Value = Val(Bp_Item.Item("Rate", i).Value) - amt_DEDUCT
                        Bp_Item.Item("Old_Details", i).Value = "<<TAXDED>>"
                    End If
                Else
                    ' B counts unfilled rows across the whole grid and is never reset. The scan
                    ' stops at the eleventh unfilled row, whether or not those rows are
                    ' consecutive.
                    If Val(B) >= 10 Then
                        Exit For
                    End If
                    B = B + 1
                End If
            Next
        Catch ex As Exception
            Return "Title : Deduct_Tax_From_Rate" & vbLf & "Error : " & ex.Message
        End Try
        Return M_Error_String
    End Function

End Module
