' Loads item data from SQL Server into the form's grids and keeps the weight-split entry in step.
' Each loader builds a query string, refills a named table in the shared DataSet through Con,
' wraps it in a DataView and copies each row into grid cells addressed by the Flex column
' constants. Dgv_ProdEancode is reused for the weight, damage and audit layouts, and the loaders
' that switch it to another layout clear it first. For weights, Set_Weight_Pricing fills the price
' boxes, Fill_Weight writes the current row, and Set_Balance_weight then recomputes the remaining
' balance, which Set_Bal_Weight_Color colours. The audit header load always chains into the detail
' load for its first row.
Option Explicit On

Imports Bp_Panel
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Data.SqlClient
Imports ZendeNo
Imports CButtonLib

Partial Public Class FrmItemEancode
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills Dgv_Comp with one row per UOM linked to the item for the given batch; rows come back
    ''' from a UNION ALL of two queries so that UOMs with and without stored batch prices both
    ''' appear.
    ''' </summary>
    Private Sub Fill_Uom_Details(ByVal Batch_code As Integer, ByVal Item_code As Integer)
        Try
            Dim Str_Sql As String
            Dim Dv As DataView
            Dim Str_Price_Fields As String = ""
            ' The first SELECT filters on Uom_Batch_code in WHERE, so it returns only UOMs that
            ' already have a Mast_Item_Uom_Batch row for this item and batch, with their stored
            ' prices.
            Str_Sql = "Select Uom_Batch_code,It_Uom.Uom_code,Uom_Name+' - '+Convert(varchar(5),Item_Uom_Qty) AS Uom_Name,Uom_Selling,Uom_Mrp,Uom_Ws_Price1,Uom_Ws_Price2,Uom_Ws_Price3,Item_Uom_Qty "
            Str_Sql += " From Mast_Item_Uom IM with (nolock) "
            Str_Sql += " Inner join Mast_Uom Uom With (nolock) on Uom.Uom_code=item_Uom_code"
            Str_Sql += " left join Mast_Item_Uom_Batch It_Uom  with (nolock) on It_Uom.Uom_code=Uom.Uom_code and Uom_item_code=Item_code"
            Str_Sql += " where Uom_Item_code = " & Val(Item_code) & " and Uom_Batch_code = " & Val(Batch_code)
            Str_Sql += " Union All"
            ' The second SELECT puts the batch test in the LEFT JOIN and keeps rows where
            ' Uom_Batch_code is null, so it returns UOMs with no price row for this batch, with
            ' prices shown as 0 and the batch code filled in from the parameter.
            Str_Sql += " Select isnull(Uom_Batch_code," & Batch_code & ")Uom_Batch_code,Uom.Uom_code,Uom_Name+' - '+Convert(varchar(5),Item_Uom_Qty) AS Uom_Name,Isnull(Uom_Selling,0)Uom_Selling,Isnull(Uom_Mrp,0)Uom_Mrp"
            Str_Sql += ",Isnull(Uom_Ws_Price1,0)Uom_Ws_Price1,Isnull(Uom_Ws_Price2,0)Uom_Ws_Price2,Isnull(Uom_Ws_Price3,0)Uom_Ws_Price3, Isnull(Item_Uom_Qty, 0) Item_Uom_Qty"
            Str_Sql += " From Mast_Item_Uom IM with (nolock) "
            Str_Sql += " Inner join Mast_Uom Uom With (nolock) on Uom.Uom_code=item_Uom_code"
            Str_Sql += " left join Mast_Item_Uom_Batch It_Uom  with (nolock) on It_Uom.Uom_code=Uom.Uom_code and Uom_item_code=Item_code and Uom_Batch_code = " & Val(Batch_code)
            Str_Sql += " where Item_code = " & Val(Item_code) & " and Uom_Batch_code  is null"
            ' The same table name is removed and refilled on each call, and the grid reads that
            ' name straight afterwards.
            Con.Remove_DataTable("Fill_Exist_UOM_dtl", False)
            Con.Fill_DataSet(Str_Sql, "Fill_Exist_UOM_dtl", False)
            Dv = New DataView(Con_DataSet.Tables("Fill_Exist_UOM_dtl"), "", "", DataViewRowState.CurrentRows)
            ' On an empty result the grid is left as it was, including any rows from a previous
            ' item.
            If Dv.Count = 0 Then Exit Sub
            With Dgv_Comp
                ' The grid is not cleared; setting RowCount resizes it and the loop overwrites
                ' every remaining row.
                .RowCount = Dv.Count
                For M = 0 To Dv.Count - 1
                    .Item(FlexUOm_Slno, M).Value = M + 1
                    .Item(FlexUom_BatchCode, M).Value = Val(Dv.Item(M).Item("Uom_Batch_code") & "")
                    .Item(FlexUom_UomCode, M).Value = Val(Dv.Item(M).Item("Uom_code") & "")
                    .Item(FlexUom_UomName, M).Value = Trim(Dv.Item(M).Item("Uom_Name") & "")
                    .Item(FlexUom_UomSelling, M).Value = Val(Dv.Item(M).Item("UOM_Selling") & "")
                    .Item(FlexUom_UomMrp, M).Value = Val(Dv.Item(M).Item("UOM_Mrp") & "")
                    .Item(FlexUom_UomWs1, M).Value = Val(Dv.Item(M).Item("UOM_Ws_Price1") & "")
                    .Item(FlexUom_UomWs2, M).Value = Val(Dv.Item(M).Item("UOM_Ws_Price2") & "")
                    .Item(FlexUom_UomWs3, M).Value = Val(Dv.Item(M).Item("UOM_Ws_Price3") & "")
                    ' Cost is filled only in pricing mode, as UOM quantity times the item cost;
                    ' e.g. quantity 12 and Txt_Cost 2.5 give 30.
                    If Prop_Item_Vs = Item_Vs_SubMast.IvsM_Pricing Then
                        .Item(FlexUom_Cost, M).Value = Val(Dv.Item(M).Item("Item_Uom_Qty") & "") * Val(Txt_Cost.Text)
                    End If
                Next
                ' Row 0 exists here because the empty case returned above.
                .CurrentCell = .Item(FlexUom_UomSelling, 0)
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Uom_Details", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Removes the first row whose UOM code is 0 and renumbers the rest. The loop exits right after
    ''' removing because its upper bound was fixed at start and the rows below have shifted; only
    ''' one such row goes per call.
    ''' </summary>
    Private Sub Check_Uom_Grid()
        Try
            With Dgv_Comp
                For i = 0 To .RowCount - 1
                    If Val(.Item(FlexUom_UomCode, i).Value) = 0 Then
                        .Rows.RemoveAt(i)
                        Reset_Uom_Grid_Sno()
                        Exit For
                    End If
                Next
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Check_Uom_Grid", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Rewrites the serial column as 1..n in current row order, e.g. after a row removal.
    ''' </summary>
    Private Sub Reset_Uom_Grid_Sno()
        Try
            With Dgv_Comp
                If .RowCount > 0 Then
                    For M = 0 To .RowCount - 1
                        .Item(FlexUOm_Slno, M).Value = M + 1
                    Next
                End If
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Reset_Uom_Grid_Sno", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Writes the entered weight, selling price and MRP into the current weight row. Weight,
    ''' selling and MRP must be non-zero, and MRP must not be below selling; the first check that
    ''' fails moves focus to that box and nothing is written.
    ''' </summary>
    Private Sub Fill_Weight(ByVal Weight As Double)
        With Dgv_ProdEancode
            If Val(Weight) = 0 Then
                Txt_Size.Focus()
                Exit Sub
            End If
            If Val(Txt_Selling.Text) = 0 Then
                Txt_Selling.Focus()
                Exit Sub
            End If
            If Val(Txt_MRP.Text) = 0 Then
                Txt_MRP.Focus()
                Exit Sub
            End If
            If Val(Txt_MRP.Text) < Val(Txt_Selling.Text) Then
                Txt_MRP.Focus()
                Exit Sub
            End If

            .Item(FlexWg_Sno, .CurrentRow.Index).Value = .CurrentRow.Index + 1
            .Item(FlexWg_Weight, .CurrentRow.Index).Value = Weight
            ' Cost is Txt_Cost times weight divided by 1000; e.g. cost 240 and weight 250 give 60,
            ' formatted with Format_AmtWithPaise.
            .Item(FlexWg_Cost, .CurrentRow.Index).Value = Format(Val(Txt_Cost.Text) * (Weight / 1000), Format_AmtWithPaise)
            .Item(FlexWg_Selling, .CurrentRow.Index).Value = Txt_Selling.Text
            .Item(FlexWg_Mrp, .CurrentRow.Index).Value = Txt_MRP.Text

            ' A new row is added only when the last row already has a weight, so one blank entry
            ' row is kept at the bottom and editing an earlier row does not add another.
            If Val(.Item(FlexWg_Weight, .RowCount - 1).Value) <> 0 Then
                .RowCount += 1
            End If
            ' Clearing the inputs before the balance is recomputed leaves the form ready for the
            ' next weight.
            .CurrentCell = .Item(FlexWg_Weight, .RowCount - 1)
            Txt_Size.Text = ""
            Txt_Selling.Text = ""
            Txt_MRP.Text = ""
            Txt_Size.Focus()
            Set_Balance_weight()
        End With
    End Sub
    ''' <summary>
    ''' Lists pending damage entries for the current distributor and company in Dgv_ProdEancode,
    ''' using the damage column layout; values are stored as text, and an empty result leaves the
    ''' grid with no rows.
    ''' </summary>
    Private Sub Fill_Damage_Stock_Details()
        Dim Dv As New DataView
        Try

            Sql = "select DmgEnt_Ref_No"
            Sql &= ",DmgEnt_Date"
            Sql &= ",Item_id"
            Sql &= ",Item_Name"
            Sql &= ",DmgEnt_Qty"
            Sql &= ",DmgEnt_Mrp"
            Sql &= ",DmgEnt_Net_Amt"
            Sql &= " From  View_Damage_Pending"
            Sql &= " Where DmgEnt_Dist_code=" & Prop_Dist_code & " "
            Sql &= " And DmgEnt_comp=" & Multiple_Company_Code

            Con.Remove_DataTable("Fill_Damage_Stock_Details", False)
            Con.Fill_DataSet(Sql, "Fill_Damage_Stock_Details", False)
            Dv = New DataView(Con.Con_DataSet.Tables("Fill_Damage_Stock_Details"), "", "", DataViewRowState.CurrentRows)
            With Dgv_ProdEancode
                .Rows.Clear()
                .RowCount = Dv.Count
                For i = 0 To Dv.Count - 1
                    .Item(FlexDmg_Slno, i).Value = i + 1
                    .Item(FlexDmg_No, i).Value = Dv.Item(i)("DmgEnt_Ref_No") & ""
                    .Item(FlexDmg_Date, i).Value = Dv.Item(i)("DmgEnt_Date") & ""
                    .Item(FlexDmg_ItemId, i).Value = Dv.Item(i)("Item_id") & ""
                    .Item(FlexDmg_ItemName, i).Value = Dv.Item(i)("Item_Name") & ""
                    .Item(FlexDmg_ItemMrp, i).Value = Dv.Item(i)("DmgEnt_Mrp") & ""
                    .Item(FlexDmg_ItemQty, i).Value = Dv.Item(i)("DmgEnt_Qty") & ""
                    .Item(FlexDmg_ItemNet, i).Value = Dv.Item(i)("DmgEnt_Net_Amt") & ""
                Next
                .Focus()
            End With
        Catch ex As Exception
            With Dgv_ProdEancode
                ShowErrorMsg(Me.Name, "Fill_Damage_Stock_Details", ex, "", MsgBoxStyle.Critical)
            End With
        End Try
    End Sub
    ''' <summary>
    ''' Lists audit entries for one item and transaction name, newest Aud_No first, then shows the
    ''' changed fields of the first entry. Quotes in Aud_Type are doubled so the string literal
    ''' stays valid.
    ''' </summary>
    Private Sub Fill_Audit_Attributes_Details(ByVal Item_code As Long, ByVal Aud_Type As String)
        Dim Dv As New DataView
        Try

            Sql = "select Aud_No"
            ' Style 103 gives dd/mm/yyyy and style 108 gives hh:mm:ss, so date and time land in
            ' separate grid columns.
            Sql &= ",convert(varchar(10),aud_date,103) As Aud_Date"
            Sql &= ",convert(varchar(10),aud_date,108) As Aud_Time"
            Sql &= ",Aud_Ctr_Code"
            Sql &= ",Aud_Login"
            Sql &= " From  Bpartner_Audit..Aud_Master where Aud_Tran_Name='" & Replace(Aud_Type, "'", "''") & "'"
            Sql &= " And Aud_Tran_no=" & Val(Item_code)
            ' Sorting by the first column (Aud_No) descending puts the highest audit number in row
            ' 0, which is the one loaded into the detail grid below.
            Sql &= " Order by 1 desc"

            Con.Remove_DataTable("Fill_Audit_Details", False)
            Con.Fill_DataSet(Sql, "Fill_Audit_Details", False)
            Dv = New DataView(Con.Con_DataSet.Tables("Fill_Audit_Details"), "", "", DataViewRowState.CurrentRows)
            With Dgv_ProdEancode
                .Rows.Clear()
                .RowCount = Dv.Count
                For i = 0 To Dv.Count - 1
                    .Item(FlexAud_Slno, i).Value = i + 1
                    .Item(FlexAud_Date, i).Value = Dv.Item(i)("Aud_Date") & ""
                    .Item(FlexAud_Time, i).Value = Dv.Item(i)("Aud_Time") & ""
                    .Item(FlexAud_Counter, i).Value = Dv.Item(i)("Aud_Ctr_Code") & ""
                    .Item(FlexAud_User, i).Value = Dv.Item(i)("Aud_Login") & ""
                    .Item(FlexAud_Aud_No, i).Value = Dv.Item(i)("Aud_No") & ""
                Next
                ' With no audit rows the detail grid is cleared so it does not keep details from a
                ' previous item.
                If Dv.Count > 0 Then Fill_Audit_control_Details(Dgv_ProdEancode.Item(FlexAud_Aud_No, 0).Value) Else Dgv_AudDtl.Rows.Clear()
            End With
        Catch ex As Exception
            With Dgv_ProdEancode
                ShowErrorMsg(Me.Name, "Fill_Audit_Attributes_Details", ex, "", MsgBoxStyle.Critical)
            End With
        End Try
    End Sub
    ''' <summary>
    ''' Fills Dgv_AudDtl with the field changes recorded under one audit number. For fields whose
    ''' name matches 'chk%', stored values '0' and '1' are shown as Disabled and Enabled; all other
    ''' values are shown as stored.
    ''' </summary>
    Private Sub Fill_Audit_control_Details(ByVal Aud_No As Long)
        Dim Dv As New DataView
        Try

            Sql = "select Aud_No"
            Sql &= ",Aud_Name"
            Sql &= ",Case When (Aud_old_value='0' and aud_name like 'chk%' ) then 'Disabled' "
            Sql &= " When (Aud_Old_value='1' and aud_name like 'chk%') then 'Enabled' Else Aud_Old_value End As Old_Value"
            Sql &= ",Case When (Aud_value='0' and aud_name like 'chk%') then 'Disabled' "
            Sql &= " When (Aud_value='1' and aud_name like 'chk%' )then 'Enabled' Else Aud_value End As New_Value"
            Sql &= " From  Bpartner_Audit..Audit_Mast_dtl where Aud_no=" & Aud_No
            Con.Remove_DataTable("Fill_Audit_control_Details", False)
            Con.Fill_DataSet(Sql, "Fill_Audit_control_Details", False)
            Dv = New DataView(Con.Con_DataSet.Tables("Fill_Audit_control_Details"), "", "", DataViewRowState.CurrentRows)
            With Dgv_AudDtl
                ' Clearing before the empty check means an audit number with no details leaves the
                ' grid empty.
                .Rows.Clear()
                If Dv.Count = 0 Then Exit Sub
                .RowCount = Dv.Count
                For i = 0 To Dv.Count - 1
                    .Item(FlexAud_Ctrl_Sno, i).Value = i + 1
                    .Item(FlexAud_Ctrl_Name, i).Value = Dv.Item(i)("Aud_Name") & ""
                    .Item(FlexAud_Ctrl_old, i).Value = Dv.Item(i)("Old_Value") & ""
                    .Item(FlexAud_Ctrl_New, i).Value = Dv.Item(i)("New_Value") & ""
                    .Item(FlexAud_Ctrl_Audno, i).Value = Dv.Item(i)("Aud_No") & ""
                Next
                .Focus()
            End With
        Catch ex As Exception
            With Dgv_ProdEancode
                ShowErrorMsg(Me.Name, "Fill_Audit_control_Details", ex, "", MsgBoxStyle.Critical)
            End With
        End Try
    End Sub
    ''' <summary>
    ''' Balance starts from Txt_Eancode and subtracts each row's weight divided by 1000, rounded to
    ''' 3 places; e.g. 2 with rows of 500 and 750 gives 2 - 0.5 - 0.75 = 0.75. Blank rows subtract
    ''' 0.
    ''' </summary>
    Private Sub Set_Balance_weight()
        With Dgv_ProdEancode
            Txt_Style.Text = Val(Txt_Eancode.Text)
            For i = 0 To .RowCount - 1
                Txt_Style.Text = Val(Txt_Style.Text) - (Math.Round(Val(.Item(FlexWg_Weight, i).Value) / 1000, 3))
            Next
            Set_Bal_Weight_Color()
        End With
    End Sub
    ''' <summary>
    ''' Loads a weight row back into the input boxes for editing; only rows with a serial number
    ''' above 0, which Fill_Weight sets, count as filled, and others clear the boxes.
    ''' </summary>
    Private Sub Set_Weight_Details(ByVal RowIndex As Integer)
        With Dgv_ProdEancode
            If Val(.Item(FlexWg_Sno, RowIndex).Value) > 0 Then
                Txt_Size.Text = .Item(FlexWg_Weight, RowIndex).Value
                Txt_Selling.Text = .Item(FlexWg_Selling, RowIndex).Value
                Txt_MRP.Text = .Item(FlexWg_Mrp, RowIndex).Value
            Else
                Txt_Size.Text = ""
                Txt_Selling.Text = ""
                Txt_MRP.Text = ""
            End If
            ' Places the caret after the loaded weight text.
            Txt_Size.SelectionStart = Len(Txt_Size.Text) + 1
        End With
    End Sub
    ''' <summary>
    ''' Lists every UOM linked to Product_Code in Dgv_Comp with all prices set to 0; unlike
    ''' Fill_Uom_Details it sets no batch code and does not clear the grid, and it returns early on
    ''' no rows.
    ''' </summary>
    Private Sub Set_UOM_Details()
        Dim Dv As New DataView
        Try
            Sql = "Select Uom_code,Uom_Name+' - '+Convert(varchar(5),Item_Uom_Qty) AS Uom_Name From Mast_Uom Inner Join Mast_Item_Uom On Uom_code=Item_Uom_code Where Item_code= " & Val(Product_Code) & ""
            Con.Remove_DataTable("Fill_ITem_Vs_Uom", False)
            Con.Fill_DataSet(Sql, "Fill_ITem_Vs_Uom", False)
            Dv = New DataView(Con.Con_DataSet.Tables("Fill_ITem_Vs_Uom"), "", "", DataViewRowState.CurrentRows)
            If Dv.Count = 0 Then Exit Sub
            With Dgv_Comp
                .RowCount = Dv.Count
                For Counter As Integer = 0 To Dv.Count - 1
                    .Item(FlexUOm_Slno, Counter).Value = Counter + 1
                    .Item(FlexUom_UomCode, Counter).Value = Dv.Item(Counter)("Uom_code") & ""
                    .Item(FlexUom_UomName, Counter).Value = Dv.Item(Counter)("Uom_Name") & ""
                    .Item(FlexUom_UomSelling, Counter).Value = 0
                    .Item(FlexUom_UomMrp, Counter).Value = 0
                    .Item(FlexUom_UomWs1, Counter).Value = 0
                    .Item(FlexUom_UomWs2, Counter).Value = 0
                    .Item(FlexUom_UomWs3, Counter).Value = 0
                Next
                .CurrentCell = .Item(FlexUom_UomSelling, 0)
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Set_UOM_Details", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Suggests selling price and MRP for the typed weight from the item prices; e.g. weight 250
    ''' becomes 0.25, and Prop_Selling 80 passes 20 to roundedoff. A zero or non-numeric weight
    ''' leaves both boxes unchanged.
    ''' </summary>
    Private Sub Set_Weight_Pricing()
        Dim Dec_Weight As Double = Val(Txt_Size.Text)
        If Dec_Weight = 0 Then Exit Sub
        Dec_Weight = Dec_Weight / 1000
        Txt_Selling.Text = roundedoff(100, Val(Prop_Selling) * Dec_Weight, 1)
        Txt_MRP.Text = roundedoff(100, Val(Prop_Mrp) * Dec_Weight, 2)
    End Sub
    ''' <summary>
    ''' Colours the balance box green when weight remains, red when the rows exceed the total, and
    ''' in the user's normal text colours at exactly 0; since Val always returns a number, one of
    ''' the three branches always applies.
    ''' </summary>
    Private Sub Set_Bal_Weight_Color()
        If Val(Txt_Style.Text) > 0 Then
            Txt_Style.BackColor = Color.Green
            Txt_Style.ForeColor = Color.White

        ElseIf Val(Txt_Style.Text) < 0 Then
            Txt_Style.BackColor = Color.Red
            Txt_Style.ForeColor = Color.White

        ElseIf Val(Txt_Style.Text) = 0 Then
            Txt_Style.BackColor = UserColourTextBackColor
            Txt_Style.ForeColor = UserColourTextForeColor
        End If
    End Sub
End Class
