' Two grid-based entry tasks share Dgv_Item and the shared Sql string: distributor item offers and
' the STO vehicle register. For offers, Fill_Dist_Item_Offer_Details loads saved offers for the
' picked date range. Add_Dist_Item_Offer_Details adds a row or overwrites one after checking the
' grid and the database for clashes. Update_Dist_Offer_Item then saves inside one transaction:
' rows whose offer number is 0 are inserted, and rows whose item-code cell Tag is "Update" are
' rewritten. Update_STO_Veichle_Register writes every grid row under one transport number, which
' is either newly reserved or, in edit mode, reused after deleting the old detail rows.
' Set_GSTR2_Type fills the return-type combo.
Imports System.Data.OleDb
Imports Bpartner.Mod_Barcode
Partial Public Class FrmDistItem
    Inherits System.Windows.Forms.Form
#Region "Variables"

#End Region
#Region "Dist Offer FlexiGrid Declaration"
#End Region
#Region "Sto Veichle Register FlexiGrid Declaration"
#End Region

    'Dist Offer Items Start
    Private Sub Fill_Dist_Item_Offer_Details()
        Dim Dist_Item_Offer_View As New DataView
        Try
            ' Offers are selected when their from date equals the from picker exactly and their to
            ' date falls on or before the to picker; both dates are compared as yyyyMMdd text.
            Sql = "Select Dist_Off_No,Dist_Off_Item_code,Item_Name,Dist_Off_From_Date,Dist_Off_To_Date,Dist_Off_Qty,Dist_Off_Selling,Dist_Off_Mrp, "
            Sql += " Dist_Off_Pur_Qty,Dist_Off_Sold_Qty"
            Sql += " From Mast_Dist_Item_Offer with (nolock)"
            Sql += " inner join mast_item with (nolock) on item_code=Dist_Off_Item_code "
            Sql += " Where Dist_Off_From_Date='" & Format(DtpFrmdt.Value, "yyyyMMdd") & "' And Dist_Off_To_Date<='" & Format(DtpTodt.Value, "yyyyMMdd") & "'"
            Con.Remove_DataTable("Dist_Offer_Details", False)
            Con.Fill_DataSet(Sql, "Dist_Offer_Details", False)
            Dist_Item_Offer_View = New DataView(Con_DataSet.Tables("Dist_Offer_Details"), "", "", DataViewRowState.CurrentRows)
            ' If rows are already in the grid, the user chooses. Yes clears them and reloads from
            ' the query. No keeps them, restamps every row with the picked range, tags each one
            ' "Update" so the next save rewrites it, and skips the reload.
            If Dgv_Item.RowCount > 0 Then
                If Bp_Confirm("Do you want to Clear the offer item details ?", "Fill_Dist_Item_Offer_Details", MessageBoxIcon.Question, 2, "&Yes", "&No") = MsgBoxResult.Yes Then
                    Dgv_Item.Rows.Clear()
                Else
                    With Dgv_Item
                        For I As Integer = 0 To .RowCount - 1
                            .Item(FlexDisOff_Item_Frmdt, I).Value = DtpFrmdt.Value.ToString("dd/MM/yyyy")
                            .Item(FlexDisOff_Item_ToDt, I).Value = DtpTodt.Value.ToString("dd/MM/yyyy")
                            .Item(FlexDisOff_Item_code, I).Tag = "Update"
                        Next
                    End With
                    Exit Sub
                End If
            End If
            Dgv_Item.Rows.Clear()
            ' The column-count test keeps the fill from running against a grid whose offer columns
            ' have not been set up.
            If Dist_Item_Offer_View.Count > 0 And Dgv_Item.Columns.Count > 1 Then
                With Dgv_Item
                    .Rows.Clear()
                    ' All rows are created in one step and then filled by index; the serial number
                    ' is 1-based.
                    .RowCount = Dist_Item_Offer_View.Count
                    For I As Integer = 0 To Dist_Item_Offer_View.Count - 1
                        .Item(FlexDisoff_sno, I).Value = I + 1
                        .Item(FlexDisOff_Item_code, I).Value = Dist_Item_Offer_View(I).Item("Dist_Off_Item_code") & ""
                        .Item(FlexDisOff_Item_Name, I).Value = Dist_Item_Offer_View(I).Item("Item_Name") & ""
                        .Item(FlexDisOff_Item_Frmdt, I).Value = Format(Dist_Item_Offer_View(I).Item("Dist_Off_From_Date"), "dd/MM/yyyy") & ""
                        .Item(FlexDisOff_Item_Mrp, I).Value = Dist_Item_Offer_View(I).Item("Dist_Off_Mrp") & ""
                        ' Quantities and the offer number pass through Val so they show as
                        ' numbers, while MRP and selling are shown as the query returns them.
                        .Item(FlexDisOff_Item_Qty, I).Value = Val(Dist_Item_Offer_View(I).Item("Dist_Off_Qty")) & ""
                        .Item(FlexDisOff_Item_Selling, I).Value = Dist_Item_Offer_View(I).Item("Dist_Off_Selling") & ""
                        .Item(FlexDisOff_Item_ToDt, I).Value = Format(Dist_Item_Offer_View(I).Item("Dist_Off_To_Date"), "dd/MM/yyyy") & ""
                        .Item(FlexDisOff_No, I).Value = Val(Dist_Item_Offer_View(I).Item("Dist_Off_No")) & ""
                        .Item(FlexDisOff_Item_Pur_Qty, I).Value = Val(Dist_Item_Offer_View(I).Item("Dist_Off_Pur_Qty")) & ""
                        .Item(FlexDisOff_Item_Sold_Qty, I).Value = Val(Dist_Item_Offer_View(I).Item("Dist_Off_Sold_Qty")) & ""
                        ' An empty Tag marks a loaded row as unchanged, so Update_Dist_Offer_Item
                        ' leaves it alone unless it is later tagged "Update".
                        .Item(FlexDisOff_Item_code, I).Tag = ""
                    Next
                End With
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Fill_Dist_Item_Offer_Details", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True when a row is added or an existing grid row is overwritten. Returns False when
    ''' the user declines the overwrite, a saved offer overlaps the period, or an error occurs.
    ''' </summary>
    Private Function Add_Dist_Item_Offer_Details(Item_code As Integer, ItemName As String, ByVal selling As Double, ByVal mrp As Double, ByVal Qty As Double) As Boolean
        Dim rowindex As Integer, chk_itm_dt_count As Integer
        Dim Check_Dist_Item_Offer_View As New DataView
        Try
            With Dgv_Item
                For i As Integer = 0 To Dgv_Item.Rows.Count - 1
                    ' The grid is checked first. On Yes, only MRP, selling and quantity are
                    ' overwritten, and the row is tagged for update; its dates stay as they were.
                    If .Item(FlexDisOff_Item_code, i).Value = Val(Item_code) Then
                        Bp_Confirm("Item Already Available", "Add Dist Item Details", MessageBoxIcon.Information)
                        If Bp_Confirm("Do you want to Update Rate Details ?", "Add_Dist_Item_Offer_Details", MessageBoxIcon.Question, 2, "&Yes", "&No") = MsgBoxResult.Yes Then
                            .Item(FlexDisOff_Item_Mrp, i).Value = mrp
                            .Item(FlexDisOff_Item_Selling, i).Value = selling
                            .Item(FlexDisOff_Item_Qty, i).Value = Qty
                            .Item(FlexDisOff_Item_code, i).Tag = "Update"
                            Return True
                        Else
                            .Focus()
                            .CurrentCell = .Item(FlexDisOff_Item_Name, i)
                            Return False
                        End If
                    End If
                Next
                ' Two ranges intersect when the saved to date is on or after the new from date and
                ' the saved from date is on or before the new to date. For example, a saved offer
                ' on days 1–10 and a new one on days 5–20 give 10≥5 and 1≤20, so the count is 1
                ' and the item is rejected. This check runs only for items not already in the
                ' grid.
                Sql = "select count(*) from Mast_Dist_Item_Offer With (nolock) "
                Sql += " where Dist_Off_Item_code=" & Val(Item_code) & " And Dist_Off_To_Date>='" & Format(DtpFrmdt.Value, "yyyyMMdd") & "' and Dist_Off_From_Date<='" & Format(DtpTodt.Value, "yyyyMMdd") & "'"
                chk_itm_dt_count = Con.GetValue(Sql)
                If chk_itm_dt_count > 0 Then
                    Bp_Confirm("Item Already Found With this period", "Please Reselect Item", MessageBoxIcon.Information)
                    ' The entry boxes are cleared for a fresh pick. Item_code is passed by value,
                    ' so zeroing it does not reach the caller.
                    Txt_Mrp.Text = "" : Txt_Qty.Text = "" : Txt_Selling.Text = "" : Item_code = 0
                    Me.Txt_ItemName.Focus()
                    Return False
                End If
                ' A new row gets offer number 0, which makes the save insert it; purchased and
                ' sold quantities start at 0.
                .Rows.Add()
                rowindex = .Rows.Count - 1
                .Item(FlexDisoff_sno, rowindex).Value = rowindex + 1
                .Item(FlexDisOff_Item_code, rowindex).Value = Val(Item_code)
                .Item(FlexDisOff_Item_Name, rowindex).Value = Trim(ItemName)
                .Item(FlexDisOff_Item_Frmdt, rowindex).Value = DtpFrmdt.Value.ToString("dd/MM/yyyy")
                .Item(FlexDisOff_Item_Mrp, rowindex).Value = mrp
                .Item(FlexDisOff_Item_Qty, rowindex).Value = Qty
                .Item(FlexDisOff_Item_Selling, rowindex).Value = selling
                .Item(FlexDisOff_Item_ToDt, rowindex).Value = DtpTodt.Value.ToString("dd/MM/yyyy")
                .Item(FlexDisOff_No, rowindex).Value = 0
                .Item(FlexDisOff_Item_Pur_Qty, rowindex).Value = 0
                .Item(FlexDisOff_Item_Sold_Qty, rowindex).Value = 0
            End With
            Return True
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Add_Dist_Item_Offer_Details", ex, "", MsgBoxStyle.Critical)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Exit Function returns the default False when validation fails or the grid is empty.
    ''' </summary>
    Private Function Update_Dist_Offer_Item() As Boolean
        Dim cur_no As Long
        Try
            If Validate_Fill_Dist_Offer_Details(True) = False Then Exit Function
            If Dgv_Item.Rows.Count = 0 Then Exit Function
            Con.Open()
            Con.BeginTransaction()
            ' The no-op update touches the counter row inside the transaction, so it is locked
            ' before the next number is read and concurrent saves cannot take the same number.
            Con.Execute("Update Ref_Number set ref_number = ref_number where Ref_Type = 'Dist Offer Item'")
            ' The next number is the stored value plus one; a stored 41 gives 42. Every row
            ' inserted in this save shares that offer number.
            cur_no = Con.GetValue("Select isnull(ref_number, 0) + 1 from Ref_Number where Ref_Type = 'Dist Offer Item'")
            With Dgv_Item
                For i As Integer = 0 To Dgv_Item.RowCount - 1
                    If .Item(FlexDisOff_No, i).Value = 0 Then
                        Sql = Get_Dist_Offer_Item_Insert_Sql_Statement()
                        Sql += Val(cur_no) & ","
                        Sql += Val(.Item(FlexDisOff_Item_code, i).Value) & ","
                        ' The offer date is the server date. The purchased and sold quantities are
                        ' inserted as 0.
                        Sql += "'" & Sql_Date_Text(GetSqlDate()) & "',"
                        Sql += "'" & Grid_Date_To_Sql(.Item(FlexDisOff_Item_Frmdt, i).Value) & "',"
                        Sql += "'" & Grid_Date_To_Sql(.Item(FlexDisOff_Item_ToDt, i).Value) & "',"
                        Sql += Val(.Item(FlexDisOff_Item_Qty, i).Value) & ","
                        Sql += Val(.Item(FlexDisOff_Item_Mrp, i).Value) & ","
                        Sql += Val(.Item(FlexDisOff_Item_Selling, i).Value) & ","
                        Sql += "'" & Login_Id & "',"
                        Sql += "'" & Till_Name & "',"
                        Sql += " 0,"
                        Sql += " 0,"
                        Sql += " getdate())"
                        Con.Execute(Sql)
                    ElseIf Val(.Item(FlexDisOff_No, i).Value <> 0) And .Item(FlexDisOff_Item_code, i).Tag = "Update" Then
                        Sql = "Update Mast_Dist_Item_Offer set"
                        Sql += " Dist_Off_Mrp=" & Val(.Item(FlexDisOff_Item_Mrp, i).Value) & ","
                        Sql += " Dist_Off_Selling=" & Val(.Item(FlexDisOff_Item_Selling, i).Value) & ","
                        Sql += " Dist_Off_Qty=" & Val(.Item(FlexDisOff_Item_Qty, i).Value) & ","
                        Sql += " Dist_Off_From_Date= '" & Grid_Date_To_Sql(.Item(FlexDisOff_Item_Frmdt, i).Value) & "',"
                        Sql += " Dist_Off_To_Date='" & Grid_Date_To_Sql(.Item(FlexDisOff_Item_ToDt, i).Value) & "',"
                        Sql += " ts=getdate()"
                        Sql += " Where Dist_Off_Item_code=" & Val(.Item(FlexDisOff_Item_code, i).Value) & " "
                        Sql += " And Dist_Off_No=" & Val(.Item(FlexDisOff_No, i).Value)
                        Con.Execute(Sql)
                    End If
                Next
            End With
            ' The counter is written back with cur_no on every successful save, even when only
            ' updates ran.
            Con.Execute("Update Ref_Number set ref_number = " & Val(cur_no) & " where Ref_Type = 'Dist Offer Item'")
            Con.CommitTransaction()
            Con.Close()
            Bp_Confirm("Data Updated Successfully", "Update_Tradable_Item", MessageBoxIcon.Information)
            Return True
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Update_Tradable_Item", ex, "", MsgBoxStyle.Critical)
            Con.RollBack()
            Con.Close()
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Returns the column list and the opening of the VALUES clause. The caller appends each value
    ''' in this column order and closes the parenthesis. The text is also left in the shared Sql
    ''' field.
    ''' </summary>
    Private Function Get_Dist_Offer_Item_Insert_Sql_Statement() As String
        Sql = " Insert Into Mast_Dist_Item_Offer (Dist_Off_No,Dist_Off_Item_code,Dist_Off_Date,Dist_Off_From_Date,Dist_Off_To_Date,Dist_Off_Qty,Dist_Off_Mrp,Dist_Off_Selling,"
        Sql += " User_Id,Ctr_code,Dist_Off_Pur_Qty,Dist_Off_Sold_Qty,Ts) Values ("
        Return Sql
    End Function
    ''' <summary>
    ''' Rearranges a dd/MM/yyyy grid string by position: characters 7–10 give the year, 3–6 give the
    ''' slash, month and slash, and 1–2 give the day. The result is yyyy/MM/dd, with any single
    ''' quote doubled; an empty value yields an empty string.
    ''' </summary>
    Private Function Grid_Date_To_Sql(ByVal Value As Object) As String
        Dim Dt As String = Value & ""
        Return Replace(Mid(Dt, 7, 4) & Mid(Dt, 3, 4) & Mid(Dt, 1, 2), "'", "''")
    End Function
    'Dist Offer Items End
    'Sto Veichle Register Start
    Private Function Update_STO_Veichle_Register() As Boolean
        ' An empty Action_Type means a new register and reserves the next number, using the same
        ' lock-then-read pattern as the offer save. "Edit", compared without regard to case,
        ' reuses the number already in the grid.
        Dim cur_no As Long
        Try
            If Validate_Sto_Veichle_Register() = False Then Return False
            ' As with validation failure, an empty grid returns False.
            If Dgv_Item.Rows.Count = 0 Then Exit Function
            Con.Open()
            Con.BeginTransaction()
            If Action_Type = "" Then
                Con.Execute("Update Ref_Number set ref_number = ref_number where Ref_Type = 'Sto Veichle Register'")
                cur_no = Con.GetValue("Select isnull(ref_number, 0) + 1 from Ref_Number where Ref_Type = 'Sto Veichle Register'")
            ElseIf Action_Type.ToUpper = "Edit".ToUpper Then
                ' In edit mode the transport number is read from the first row. All saved detail
                ' rows for that number are deleted and then rebuilt from the grid.
                Sql = "Delete From Tran_Sto_Transport_Dtl Where Trans_no=" & Val(Dgv_Item.Item(FlexSto_Trans_no, 0).Value) & " "
                Con.Execute(Sql)
                cur_no = Val(Dgv_Item.Item(FlexSto_Trans_no, 0).Value)
            End If
            With Dgv_Item
                For i As Integer = 0 To Dgv_Item.RowCount - 1
                    Sql = Get_STO_Veichle_Register_Insert_Sql_Statement()
                    Sql += Val(cur_no) & ","
                    If Action_Type = "" Then
                        ' New registers are dated with the server date, while edits take the from
                        ' picker's date.
                        Sql += "'" & Sql_Date_Text(GetSqlDate()) & "',"
                    ElseIf Action_Type.ToUpper = "edit".ToUpper Then
                        Sql += "'" & Format(DtpFrmdt.Value, "yyyyMMdd") & "',"
                    End If
                    Sql += Val(.Item(FlexSto_No, i).Value) & ","
                    ' The vehicle number and driver come from the form, so every row gets the same
                    ' values. The driver value is inserted unquoted, as a number.
                    Sql += "'" & Replace(Trim(Txt_Veichle.Text), "'", "''") & "',"
                    Sql += "" & CmbDriver.SelectedValue & ","
                    Sql += Val(.Item(FlexSto_Box, i).Value) & ","
                    Sql += Val(.Item(FlexSto_Bag, i).Value) & ","
                    Sql += Val(.Item(FlexSto_Bundle, i).Value) & ","
                    Sql += Val(.Item(FlexSto_Tray, i).Value) & ","
                    Sql += "'" & Login_Id & "',"
                    Sql += "'" & Till_Name & "',"
                    Sql += " getdate())"
                    Con.Execute(Sql)
                Next
            End With
            ' Only new registers advance the counter; edits keep their existing number.
            If Action_Type = "" Then
                Con.Execute("Update Ref_Number set ref_number = " & Val(cur_no) & " where Ref_Type = 'Sto Veichle Register'")
            End If
            Con.CommitTransaction()
            Con.Close()
            ' For a new register, the generated number is shown so the user can note it down.
            If Action_Type = "" Then
                Bp_Confirm("Please Note down the STO Veichle Register No : " & cur_no & "", "Sto Veichle Register", MessageBoxIcon.Information)
            Else
                Bp_Confirm("Data Updated Successfully", "Update_Tradable_Item", MessageBoxIcon.Information)
            End If
            Return True
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Update_STO_Veichle_Register", ex, "", MsgBoxStyle.Critical)
            Con.RollBack()
            Con.Close()
            Return False
        End Try
    End Function
    Private Function Get_STO_Veichle_Register_Insert_Sql_Statement() As String
        Sql = " Insert Into Tran_Sto_Transport_Dtl (Trans_No,Trans_Date,Trans_Sto_No,Trans_Veichle_No,Trans_Driver_Id,Trans_Box,Trans_Bag,Trans_Bundle,Trans_Tray,User_Id,Ctr_code,Ts ) Values ("
        Return Sql
    End Function
    ''' <summary>
    ''' Clearing first stops repeated calls from duplicating entries. B2B carries value 1 and CDNR
    ''' value 2.
    ''' </summary>
    Private Sub Set_GSTR2_Type()
        Try
            With Cmb_Type
                .Items.Clear()
                .Items.Add(New ItemData("B2B", 1))
                .Items.Add(New ItemData("CDNR", 2))
            End With
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Set_GSTR2_Type", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
End Class
