' Fills the purchase item grid from one packed variant record and sends function-key button clicks
' to their configured programs. Fill_Variant_Inward_Data splits the record into attribute fields
' and a list of size entries, writes one grid row per size entry from the current row onward, and
' recalculates the invoice total after each row. FuncKey_Click turns a button's number and
' ScreenCode into a program code and runs it through FunctionKey_Action.
Imports System.Data.SqlClient
Imports System.Math
Imports System.Drawing.Imaging
Partial Public Class FrmPurchase
    Inherits System.Windows.Forms.Form

    Friend WithEvents GrpFuncKey As System.Windows.Forms.Panel
    Friend WithEvents FuncKey_Type As System.Windows.Forms.Button
    Friend WithEvents Bp_Item As Bp_dataGridView
    Friend WithEvents Bp_InvTotal As Bp_dataGridViewTotal

#Region "Variable Declaration"
    Dim ScreenCode As Integer
#End Region

#Region "Display data"

    Private Sub Fill_Variant_Inward_Data(ByVal Variant_Data As String)
        Try
            Dim GridObj As New Bp_dataGridView
            Dim ColDt As Array
            Dim RowDt As Array
            Dim SizeDt As Array
            Dim i As Integer
            GridObj = Bp_Item
            ' Fields 1 to 6 hold the attribute values that are shared by every row. Field 7 holds
            ' the size entries, separated by Rowsplitter.
            ColDt = Split(Variant_Data, ColumnSplitter)
            RowDt = Split(ColDt(7), Rowsplitter)
            ' Writing starts at the row the user is on, so rows already above it are left alone.
            i = GridObj.CurrentRow.Index
            For m As Integer = 0 To RowDt.Length - 1
                SizeDt = Split(RowDt(m), Sub_columnSplitter)
                Application.DoEvents()
                ' When i reaches the last grid row, another row is added so that row i always
                ' exists.
                If i >= GridObj.RowCount - 1 Then
                    GridObj.Rows.Add()
                End If
                GridObj.CurrentCell = GridObj.Item("UD_Id", i)
                If m > 0 Then
                    Bp_Item.SendKeys(New System.Windows.Forms.KeyEventArgs(Keys.Control Or Keys.L))
                End If
                GridObj.Item("Sno", i).Value = i + 1
                ' A zero or non-numeric attribute id leaves that cell as it is.
                If Val(ColDt(1)) <> 0 Then GridObj.Item("Var_Brand_Name", i).Value = CInt(ColDt(1))
                If Val(ColDt(2)) <> 0 Then GridObj.Item("Var_Style_Name", i).Value = CInt(ColDt(2))
                If Val(ColDt(3)) <> 0 Then GridObj.Item("Var_Colour_Name", i).Value = CInt(ColDt(3))
                If Val(ColDt(4)) <> 0 Then GridObj.Item("Var_Gender_Name", i).Value = CInt(ColDt(4))
                If Val(ColDt(5)) <> 0 Then GridObj.Item("Var_Material_Name", i).Value = CInt(ColDt(5))
                If Trim(ColDt(6)) <> "" Then GridObj.Item("Var_Design_Code", i).Value = ColDt(6)
                ' Each size entry gives the size id, quantity, selling price and MRP, in that
                ' order.
                GridObj.Item("Var_Size_Name", i).Value = CInt(SizeDt(0))
                GridObj.Item("Qty", i).Value = SizeDt(1)
                GridObj.Item("Selling", i).Value = SizeDt(2)
                GridObj.Item("Mrp", i).Value = SizeDt(3)
                'main grid sum
                CalcTotal(Bp_Item, Bp_Item.CurrentCell.ColumnIndex, Bp_Item.CurrentRow.Index, "", Bp_InvTotal, False, False, 156, False, "")
                i = i + 1
            Next
            ' For example, starting on row 3 with two size entries fills rows 3 and 4 (Sno 4 and
            ' 5). The cursor then lands on blank row 5, which is numbered 6.
            If i >= GridObj.RowCount - 1 Then
                GridObj.Rows.Add()
            End If
            GridObj.Item("Sno", i).Value = i + 1
            Bp_Item.CurrentCell = Bp_Item.Item("UD_Id", i)
            GridObj = Nothing

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Variant_Inward_Data", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

#Region "Function key Press"

    Private Sub FuncKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FuncKey_1.Click, FuncKey_2.Click, FuncKey_3.Click, FuncKey_4.Click, FuncKey_5.Click, FuncKey_6.Click, FuncKey_7.Click, FuncKey_8.Click, FuncKey_9.Click, FuncKey_10.Click, FuncKey_11.Click, FuncKey_12.Click, FuncKey_Type.Click
        Try
            ' Clicks on FuncKey_Type do nothing.
            If sender.name = "FuncKey_Type" Then
            Else
                Dim Prg_Code As Integer
                ' The key number comes from the button name, so "FuncKey_5" gives 5. A program
                ' code of 0 means nothing is run.
                Prg_Code = Get_Function_Prg_Code(GrpFuncKey, CInt(Val(Replace(sender.name, "FuncKey_", ""))), ScreenCode)
                If Prg_Code <> 0 Then
                    FunctionKey_Action(functkeypost, Prg_Code)
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FuncKey_Click", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

#End Region

End Class
