' Adds one item-grid row's values into a single-column totals grid whose rows hold running totals.
' It adds the row's amount to the gross and net totals and to the discount-eligible or
' non-eligible total. The item's tax is added directly only when no formula rows are given.
' Otherwise, each formula row in Tmprs is matched by Calc_No against TmprsAddSub to pick its sign,
' precision and target totals row. The amount goes into that row, into the part-of-rate totals,
' and, for total-flagged formulas, into the net total.
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports Microsoft.Office.Interop

Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Math

Partial Module Mod_WebService

    Private Sub Calculate_formulaBased_Header_Total(ByVal Sender As Object, ByVal ColIndex As Integer, ByVal RowIndex As Integer, ByVal EditingText As String, ByVal Bp_Total As DataGridView, ByVal RowCount As Integer, ByVal Tmprs As DataView, ByVal TmprsAddSub As DataView, ByVal HeaderCalculation As Boolean)
        Dim Calc_No As Integer
        Dim FormatString As String
        Dim Tmp_Val As Double
        Dim Negative_Qty As Boolean
        Dim TrgColName As String
        Dim i As Integer
        Dim FindWhat As Integer
        Dim SenderGrid As Bp_dataGridView

        ' Only the edited column's name is needed, so the grid reference is dropped right after
        ' reading it; later reads go through Sender and that name.
        SenderGrid = Sender
        TrgColName = SenderGrid.Columns(ColIndex).Name
        SenderGrid = Nothing

        Try
            With Bp_Total
                ' Row 91 collects the net total, so every row amount is added here as well as to
                ' row 40. It is formatted only after tax or formula amounts join it.
                .Item(1, 91).Value = Val(.Item(1, 91).Value) + Val(Get_Item_Grid_Value(Sender, RowIndex, TrgColName, EditingText, RowCount, "Amount"))
                .Item(1, 40).Value = Val(.Item(1, 40).Value) + Val(Get_Item_Grid_Value(Sender, RowIndex, TrgColName, EditingText, RowCount, "Amount"))
                .Item(1, 40).Value = Val(.Item(1, 40).Value).ToString(Format_AmtWithPaise)
                ' The eligible/non-eligible split is made only when the item grid has an
                ' Allow_Discount column; otherwise neither row 38 nor row 39 changes.
                If CType(Sender, Bp_dataGridView).Get_Column_Index("Allow_Discount") >= 0 Then
                    If Val(Get_Item_Grid_Value(Sender, RowIndex, TrgColName, EditingText, RowCount, "Allow_Discount")) = 1.0# Then
                        .Item(1, 38).Value = Val(.Item(1, 38).Value) + Val(Get_Item_Grid_Value(Sender, RowIndex, TrgColName, EditingText, RowCount, "Amount"))
                        .Item(1, 38).Value = Format(Val(.Item(1, 38).Value), Format_AmtWithPaise)
                    Else
                        .Item(1, 39).Value = Val(.Item(1, 39).Value) + Val(Get_Item_Grid_Value(Sender, RowIndex, TrgColName, EditingText, RowCount, "Amount"))
                        .Item(1, 39).Value = Format(Val(.Item(1, 39).Value), Format_AmtWithPaise)
                    End If
                End If
                ' With no formula rows, the item's Tax_Amt is the only addition besides the
                ' amount, so it goes straight into row 54 and the net total.
                If Tmprs.Count = 0 Then
                    .Item(1, 54).Value = Val(.Item(1, 54).Value) + Val(Get_Item_Grid_Value(Sender, RowIndex, TrgColName, EditingText, RowCount, "Tax_Amt"))
                    .Item(1, 91).Value = Val(.Item(1, 91).Value) + Val(Get_Item_Grid_Value(Sender, RowIndex, TrgColName, EditingText, RowCount, "Tax_Amt"))
                    .Item(1, 54).Value = Format(Val(.Item(1, 54).Value), Format_AmtWithPaise)
                    .Item(1, 91).Value = Format(Val(.Item(1, 91).Value), Format_AmtWithPaise)
                End If

                For i = 0 To Tmprs.Count - 1
                    Calc_No = Val(Tmprs(i)("Calc_No").ToString)
                    ' The value is read from the item column named by FormulaContent(Calc_No, 2).
                    Tmp_Val = Val(Get_Item_Grid_Value(Sender, RowIndex, TrgColName, EditingText, RowCount, FormulaContent(Calc_No, 2)))
                    Negative_Qty = False

                    If Val(Get_Item_Grid_Value(Sender, RowIndex, TrgColName, EditingText, RowCount, "Qty")) < 0.0# Then Negative_Qty = True
                    ' DataView.Find needs TmprsAddSub to be sorted on its Calc_No key; it returns
                    ' -1 when no row matches, and then sign handling and part-of-rate totals are
                    ' skipped.
                    FindWhat = TmprsAddSub.Find(Calc_No)
                    FormatString = "#0"
                    ' A precision of 2 gives "#0.00". The header bill-wise case with a zero
                    ' percentage that feeds the total or profit keeps the whole-number "#0".
                    If Val(Tmprs(i)("Calc_Cat_precision").ToString) <> 0.0# Then
                        If HeaderCalculation AndAlso Val(Tmprs(i)("Calc_Bill_Wise").ToString) = 1.0# AndAlso FindWhat >= 0 AndAlso Val(TmprsAddSub(FindWhat)("Calc_Perc").ToString) = 0.0# AndAlso (Val(Tmprs(i)("Calc_Total").ToString) = 1.0# Or Val(Tmprs(i)("Calc_Profitperc").ToString) = 1.0#) Then
                            FormatString = FormatString
                        Else
                            FormatString = "#0." & StrDup(CInt(Val(Tmprs(i)("Calc_Cat_precision").ToString)), "0")
                        End If
                    End If

                    If FindWhat >= 0 Then
                        ' Calc_AddSub holds a sign, so appending "1" gives Val("-1") = -1 or
                        ' Val("+1") = 1. An excluded-tax formula is always negated instead.
                        If Val(TmprsAddSub(FindWhat)("Calc_ExcludeTax").ToString) = 1.0# Then
                            Tmp_Val = Tmp_Val * -1.0#
                        Else
                            Tmp_Val = Tmp_Val * Val(TmprsAddSub(FindWhat)("Calc_AddSub").ToString & "1")
                        End If

                        ' Only formulas 4 and 5 that are part of the rate feed rows 36 and 37. The
                        ' magnitude is added, turned negative for a negative quantity, so the sign
                        ' from Calc_AddSub does not apply here.
                        If Val(TmprsAddSub(FindWhat)("Calc_PartOfRate").ToString) = 1.0# And Val(TmprsAddSub(FindWhat)("Calc_ExcludeTax").ToString) = 0.0# And (Calc_No = 4 Or Calc_No = 5) Then
                            If Calc_No = 4 Then
                                If Negative_Qty = True Then
                                    .Item(1, 36).Value = Format(Val(.Item(1, 36).Value) + Abs(Tmp_Val) * -1.0#, FormatString)
                                Else
                                    .Item(1, 36).Value = Format(Val(.Item(1, 36).Value) + Abs(Tmp_Val), FormatString)
                                End If
                            ElseIf Calc_No = 5 Then
                                If Negative_Qty = True Then
                                    .Item(1, 37).Value = Format(Val(.Item(1, 37).Value) + Abs(Tmp_Val) * -1.0#, FormatString)
                                Else
                                    .Item(1, 37).Value = Format(Val(.Item(1, 37).Value) + Abs(Tmp_Val), FormatString)
                                End If
                            End If
                        End If
                    End If

                    ' Calc_No is reused as the totals-grid row number taken from
                    ' FormulaContent(Calc_No, 4), and is restored from Tmprs before the next
                    ' check.
                    Calc_No = Val(FormulaContent(Calc_No, 4))
                    ' A bill-wise flat amount is not accumulated per item. The header's current
                    ' value is taken instead, so it alone reaches the net total.
                    If FindWhat >= 0 AndAlso Val(TmprsAddSub(FindWhat)("Calc_Bill_Wise").ToString) = 1.0# AndAlso Val(TmprsAddSub(FindWhat)("Calc_Perc").ToString) = 0.0# AndAlso Val(Tmprs(i)("Calc_Total").ToString) = 0.0# AndAlso Val(Tmprs(i)("Calc_Profitperc").ToString) = 0.0# Then
                        Tmp_Val = Val(.Item(1, Calc_No).Value)
                    Else
                        If Not (HeaderCalculation AndAlso FindWhat >= 0 AndAlso Val(TmprsAddSub(FindWhat)("Calc_Bill_Wise").ToString) = 1.0# AndAlso Val(TmprsAddSub(FindWhat)("Calc_Perc").ToString) = 0.0# AndAlso (Val(Tmprs(i)("Calc_Total").ToString) = 1.0# Or Val(Tmprs(i)("Calc_Profitperc").ToString) = 1.0#)) Then
                            If Negative_Qty = True Then
                                .Item(1, Calc_No).Value = Format(Val(.Item(1, Calc_No).Value) + Abs(Tmp_Val) * -1.0#, FormatString)
                            Else
                                .Item(1, Calc_No).Value = Format(Val(.Item(1, Calc_No).Value) + Abs(Tmp_Val), FormatString)
                            End If
                        End If
                    End If

                    Calc_No = Val(Tmprs(i)("Calc_No").ToString)
                    ' Formulas 4, 5, 16 and 22 add to the net total only when flagged to add or
                    ' exclude tax; otherwise their value is zeroed here.
                    If (Calc_No = 4 Or Calc_No = 5 Or Calc_No = 16 Or Calc_No = 22) And Val(Tmprs(i)("Calc_AddTax").ToString) = 0.0# And Val(Tmprs(i)("Calc_ExcludeTax").ToString) = 0.0# Then Tmp_Val = 0.0#

                    ' Unlike the per-row totals, the net total gets the signed value, so a "-"
                    ' formula lowers it.
                    If Val(Tmprs(i)("Calc_Total").ToString) = 1.0# Then .Item(1, 91).Value = Format(Val(.Item(1, 91).Value) + Val(Tmp_Val), Format_AmtWithPaise)
                Next


            End With
        Catch ex As Exception
            ' Any exception ends the update early and is shown as a critical message, so rows
            ' already changed keep their new values.
            Call ShowErrorMsg("ModItemGrid_Const", "Calculate_formulaBased_Header_Total", ex, "", MsgBoxStyle.Critical)
        End Try

    End Sub

End Module
