' Extends the grid's key handling so keys on a line-item grid act as line shortcuts: Enter marks
' row movement and can raise item selection, Insert raises a picker event for the current column,
' Delete voids or removes a line, and Ctrl/Alt combinations copy the previous line, open serial,
' pricing and history dialogs, reorder lines or toggle column layout. Most branches read the
' current row through Item(columnName, CurrentRow.Index) and branch on Prop_Transaction, so one
' key can behave differently for sales, purchase, receipt note and stock transfer. Work owned by
' the hosting form is handed off through events such as Item_Calculation, Item_ShowMsg and
' Serialized_Selected. Lookups use FrmItemEancode shown modally, with its mode chosen through
' Item_Vs. A branch that exits early skips MyBase.OnKeyDown, so the base grid only sees keys that
' fall through to the end.
Option Explicit On
Imports System.ComponentModel
Imports System.Data.SqlClient
Partial Public Class Bp_dataGridView
    Inherits System.Windows.Forms.DataGridView

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        ' Local flag, False by default, set only in the Delete branch when the row that becomes
        ' current after a removal is blank and needs a serial number and focus.
        Dim New_Row_Rq As Boolean ''Check new row Required or Not
        Try
            If e.KeyCode = Keys.Enter Then
                If e.KeyCode = Keys.Enter Then
                    ' The literals are upper-cased before comparison, so a case matches only if
                    ' Get_Column_Name returns the upper-case column name.
                    Select Case Get_Column_Name
                        Case "UD_Id".ToUpper
                            If [ReadOnly] = False Then
                                ' Selection is raised only on an editable grid, so Enter in UD_Id
                                ' on a read-only grid just moves on.
                                RaiseEvent Item_Selected(Me, True)
                            End If
                    End Select
                End If
                ' Set for every Enter, whatever the column, so later handling can tell the row was
                ' left by Enter.
                MovedToNextRow = True
            ElseIf e.KeyCode = Keys.Insert Then
                ' Each Insert case raises an event for the current column and leaves the dialog to
                ' the host form. Only the Var_Size_Name case consumes the key and skips base
                ' handling.
                If Get_Column_Name = "Rate".ToUpper Then
                    RaiseEvent Batch_Selected(Me)
                ElseIf Get_Column_Name = "Selling".ToUpper Then
                    RaiseEvent Selling_Selected(Me)
                ElseIf Get_Column_Name = "Var_Brand_Name".ToUpper Then
                    RaiseEvent Varaint_Selected(Me, "Var_Brand_Name")
                ElseIf Get_Column_Name = "Var_Style_Name".ToUpper Then
                    RaiseEvent Varaint_Selected(Me, "Var_Style_Name")
                ElseIf Get_Column_Name = "Var_Colour_Name".ToUpper Then
                    RaiseEvent Varaint_Selected(Me, "Var_Colour_Name")
                ElseIf Get_Column_Name = "Var_Size_Name".ToUpper Then
                    ' Marking the key handled and suppressing the key press stops the grid and its
                    ' editing control from also acting on Insert before the variant picker opens.
                    e.Handled = True
                    e.SuppressKeyPress = True
                    RaiseEvent Varaint_Selected(Me, "Var_Size_Name")
                    Exit Sub
                ElseIf Get_Column_Name = "Var_Gender_Name".ToUpper Then
                    RaiseEvent Varaint_Selected(Me, "Var_Gender_Name")
                ElseIf Get_Column_Name = "Var_Material_Name".ToUpper Then
                    RaiseEvent Varaint_Selected(Me, "Var_Material_Name")
                End If
            ElseIf e.KeyCode = Keys.Delete Then ''Delete Line  
                ' Delete does nothing on a row without a product name, so blank trailing rows
                ' cannot be removed this way.
                If Trim(Item("Name", CurrentRow.Index).Value) <> "" Then
                    ' Sales lines are never removed: a line with zero Return_Qty is voided in
                    ' place, and a line already voided is left alone. Both cases exit.
                    If Prop_Transaction = ClsTransaction.Transaction.nt_sales Then
                        If Val(Item("Return_Qty", CurrentRow.Index).Value) = 0 Then
                            Dim MsgContent As String = "Void option blocked"
                            ' Two separate admin approval checks are made with different codes. A
                            ' failure of the second one replaces the default message text.
                            Dim Item_Void As Boolean = ModCommon.Get_Role_Admin_Approval(0, 15, 1000002, Role_Rights_Dv, True, "", "", MessageBoxIcon.None)
                            Dim hold_Item_Void = ModCommon.Get_Role_Admin_Approval(0, 15, 1000010, Role_Rights_Dv, True, "", "", MessageBoxIcon.None)
                            If hold_Item_Void = False Then MsgContent = "Hold Bill Items void option blocked"

                            ' And binds tighter than Or, so this blocks when Item_Void is False,
                            ' or when line deletion is disallowed and hold_Item_Void is also
                            ' False.
                            If Item_Void = False Or Prop_Allow_Delete_Line_Item = False And hold_Item_Void = False Then
                                RaiseEvent Item_ShowMsg("Delete", "Product " & Trim(Item("Name", CurrentRow.Index).Value) & " cannot be VOID" _
                                & vbCrLf & vbCrLf & MsgContent, MessageBoxIcon.Warning)
                                Exit Sub
                            End If
                            ' The voided quantity moves into Return_Qty. With Qty 3, Return_Qty
                            ' becomes 3 and Qty becomes 0. With Qty 0, Return_Qty is forced to 1
                            ' so the line still reads as voided on the next Delete.
                            Item("Return_Qty", CurrentRow.Index).Value = Val(Item("Qty", CurrentRow.Index).Value)
                            If Val(Item("Return_Qty", CurrentRow.Index).Value) = 0 Then Item("Return_Qty", CurrentRow.Index).Value = 1
                            Item("Qty", CurrentRow.Index).Value = 0
                            Item("FreeQty", CurrentRow.Index).Value = 0
                            Item("Meter", CurrentRow.Index).Value = 0
                            Item("MeterDummy", CurrentRow.Index).Value = 0
                            ' A flat discount amount (amount set with a zero percent) is cleared,
                            ' and a percent-based discount is kept. The second discount pair is
                            ' checked only if its column exists.
                            If Val(Item("Item_Discount_Perc_1", CurrentRow.Index).Value) = 0 And Val(Item("Item_Discount_Amt_1", CurrentRow.Index).Value) > 0 Then Item("Item_Discount_Amt_1", CurrentRow.Index).Value = ""
                            If Get_Column_Index("Item_Discount_Perc_2") >= 0 Then
                                If Val(Item("Item_Discount_Perc_2", CurrentRow.Index).Value) = 0 And Val(Item("Item_Discount_Amt_2", CurrentRow.Index).Value) > 0 Then Item("Item_Discount_Amt_2", CurrentRow.Index).Value = ""
                            End If
                            Item("Exchange_Disc_Amt", CurrentRow.Index).Value = 0
                            Item("Packing_Amt", CurrentRow.Index).Value = 0
                            Item("Freight", CurrentRow.Index).Value = 0
                            ' The strikeout font uses the grid's own font name and size, so a
                            ' voided line keeps its layout and is marked visually.
                            Me.Rows(CurrentRow.Index).DefaultCellStyle.Font = New Font(Me.Font.Name, Me.Font.Size, FontStyle.Strikeout)
                            ' Totals are recalculated by the host after the quantity and charge
                            ' columns are zeroed.
                            RaiseEvent Item_Calculation(Me, CurrentCell.ColumnIndex, CurrentRow.Index, "")
                        End If
                        Exit Sub
                    ElseIf Prop_Transaction = ClsTransaction.Transaction.Nt_Purchase Or Prop_Transaction = ClsTransaction.Transaction.Nt_Receipt_Note Then
                        ' On purchase and receipt note, a line whose stock has been partly sold is
                        ' kept. For example, Sold_Qty 2 shows "2 qty already sold" and exits.
                        If Get_Column_Index("Sold_Qty") >= 0 Then
                            If Val(Item("Sold_Qty", CurrentRow.Index).Value) > 0 Then
                                RaiseEvent Item_ShowMsg("Delete", "Product cannot be Deleted, " & Val(Item("Sold_Qty", CurrentRow.Index).Value) & " qty already sold", MessageBoxIcon.Warning)
                                Exit Sub
                            End If
                        End If

                        ' Lines carrying a positive RefNo are never removed here, except when Code
                        ' is -1001. The warning is shown only when the document was imported from
                        ' a receipt note. Otherwise the key is ignored silently.
                        If Val(Item("RefNo", CurrentRow.Index).Value) > 0 And Not Val(Item("Code", CurrentRow.Index).Value) = -1001 Then
                            If Prop_From_Transaction = ClsTransaction.FromTransaction.Nt_FromReceiptNote Then
                                RaiseEvent Item_ShowMsg("Delete", "Imported Transaction from receipt note cannot be deleted", MessageBoxIcon.Warning)
                            End If
                            Exit Sub
                        End If
                    End If

                    If Prop_Transaction = ClsTransaction.Transaction.Nt_StockTransferIn Then
                        ' A stock transfer in line with a positive RefNo is blocked, but only when
                        ' the RefNo column exists.
                        If Get_Column_Index("RefNo") >= 0 Then If Val(Item("RefNo", CurrentRow.Index).Value) > 0 Then RaiseEvent Item_ShowMsg("Delete", "Imported Stock Transfer out - cannot be deleted", MessageBoxIcon.Warning) : Exit Sub
                    End If
                    If Prop_Allow_Delete_Line_Item = False Then
                        ' Confirmation is asked only when Prop_Allow_Delete_Line_Item is False.
                        ' The prompt shows the first line of a multi-line Name, split on vbLf.
                        If Bp_Confirm("<SIZE=10><B><COLOR=RED>Do you want to delete ?</COLOR></B></SIZE>" & "<SIZE=10><B>" & vbLf & vbLf & Split(Item("Name", CurrentRow.Index).Value, vbLf)(0) & "</B></SIZE>", "Delete", MessageBoxIcon.Question, 2, "&Yes", "&No") = MsgBoxResult.No Then Exit Sub
                    End If
                    ' Audit data is captured before RemoveAt, while the row still holds its
                    ' values.
                    Call Fill_Audit_Data(CurrentRow.Index)
                    Me.Rows.RemoveAt(CurrentRow.Index)
                    ' ResetSno and the following Rows.Add run against whatever row is current
                    ' after the removal. The added row keeps the grid's row count unchanged.
                    Call ResetSno(CurrentRow.Index)
                    Me.Rows.Add()
                    ' The new current row needs a number if it is blank and the row above is
                    ' numbered. For example, at index 2 with row 1 holding Sno 2, it gets Sno 3
                    ' and focus in UD_Id. At index 0, blankness alone is enough.
                    If CurrentRow.Index > 0 Then ''If the Row Correctly Delete or Not
                        If (Val(Item("Sno", CurrentRow.Index).Value) = 0 Or Trim(Item("Name", CurrentRow.Index).Value) = "") And Val(Item("Sno", CurrentRow.Index - 1).Value) > 0 Then
                            New_Row_Rq = True
                        End If
                    Else
                        If Val(Item("Sno", CurrentRow.Index).Value) = 0 Or Trim(Item("Name", CurrentRow.Index).Value) = "" Then
                            New_Row_Rq = True
                        End If
                    End If
                    If New_Row_Rq = True Then
                        Item("Sno", CurrentRow.Index).Value = CurrentRow.Index + 1
                        CurrentCell = Item("UD_Id", CurrentRow.Index)
                    End If
                    ' The host is told to renumber from the current row and then recalculate
                    ' totals, in that order.
                    RaiseEvent Item_ResetSno(Me, CurrentRow.Index)
                    RaiseEvent Item_Calculation(Me, CurrentCell.ColumnIndex, CurrentRow.Index, "")

                End If
            ElseIf e.KeyCode = Keys.Back Then  ''Backspace Key
                ' BeginEdit(False) starts editing without selecting the cell text, so Backspace
                ' edits the existing value instead of replacing it all.
                If IsCurrentCellInEditMode = False Then Me.BeginEdit(False)
            ElseIf e.Control And e.KeyCode = Keys.S Then
                If CurrentCell Is Nothing Then Exit Sub
                ' Ctrl+S needs a product (non-zero Code) and a Serialized_Avail column. Otherwise
                ' nothing is raised.
                If Val(Item("Code", CurrentRow.Index).Value) = 0 Then Exit Sub
                Dim Req_Qty As Double 'Required number Of serial
                If Get_Column_Index("Serialized_Avail") >= 0 Then
                    Req_Qty = Val(Item("Qty", CurrentRow.Index).Value)
                    ' Required serial count includes free quantity when that column exists. For
                    ' example, Qty 5 and FreeQty 1 give Req_Qty 6.
                    If Get_Column_Index("FreeQty") >= 0 Then Req_Qty += Val(Item("FreeQty", CurrentRow.Index).Value)
                    ' Serialized_Avail 1 allows serial entry only on sales. Value 2 extends it to
                    ' purchase, opening stock, and both return types. Any other value raises
                    ' nothing. The product name passed is its first line, split on vbCrLf.
                    If Val(Item("Serialized_Avail", CurrentRow.Index).Value) = 1 Then
                        If Prop_Transaction = ClsTransaction.Transaction.nt_sales Then
                            RaiseEvent Serialized_Selected(Prop_Transaction, CLng(Val(Item("Code", CurrentRow.Index).Value)), Split(Trim(Item("Name", CurrentRow.Index).Value), vbCrLf)(0), Req_Qty, Trim(Item("Serial_Details", CurrentRow.Index).Value))
                        End If
                    ElseIf Val(Item("Serialized_Avail", CurrentRow.Index).Value) = 2 Then
                        If Prop_Transaction = ClsTransaction.Transaction.nt_sales Or Prop_Transaction = ClsTransaction.Transaction.Nt_Purchase Or Prop_Transaction = ClsTransaction.Transaction.Nt_OpeningStock Or Prop_Transaction = ClsTransaction.Transaction.Nt_Purchase_Return Or Prop_Transaction = ClsTransaction.Transaction.Nt_Sales_Return Then
                            RaiseEvent Serialized_Selected(Prop_Transaction, CLng(Val(Item("Code", CurrentRow.Index).Value)), Split(Trim(Item("Name", CurrentRow.Index).Value), vbCrLf)(0), Req_Qty, Trim(Item("Serial_Details", CurrentRow.Index).Value))
                        End If

                    End If
                End If

            ElseIf e.Control And e.KeyCode = Keys.L Then ''next Ctrl+L 
                If CurrentCell Is Nothing Then Exit Sub
                ' Ctrl+L fills only an empty row that has a row above it, copying that previous
                ' line into the current one.
                If Trim(Item("Name", CurrentRow.Index).Value) <> String.Empty Then Exit Sub
                If CurrentRow.Index = 0 Then Exit Sub
                If Get_Column_Index("Old_Details") >= 0 Then
                    ' A previous line with Old_Details cannot be copied. The message depends on
                    ' whether the "<<TAXDED>>" marker is absent (tax revised) or present (updated
                    ' product).
                    If Item("Old_Details", CurrentRow.Index - 1).Value <> "" Then
                        If InStr(Item("Old_Details", CurrentRow.Index - 1).Value, "<<TAXDED>>") = 0 Then
                            RaiseEvent Item_ShowMsg("Tax", "Tax revised items not possible", MessageBoxIcon.Warning) : Exit Sub
                        Else
                            RaiseEvent Item_ShowMsg("Load", "Load previous item not possible from updated products", MessageBoxIcon.Warning) : Exit Sub
                        End If
                        Exit Sub
                    End If
                End If

                ' Both Value and Tag are copied for every column, so hidden per-cell data travels
                ' with the line. Get_Previous_Cell runs for each column before its copy.
                For Col_Index As Integer = 0 To Me.ColumnCount - 1
                    Call Get_Previous_Cell(Col_Index)
                    Item(Col_Index, CurrentRow.Index).Value = Item(Col_Index, CurrentRow.Index - 1).Value
                    Item(Col_Index, CurrentRow.Index).Tag = Item(Col_Index, CurrentRow.Index - 1).Tag
                Next
                ' The copied Sno belongs to the previous row, so it is replaced with this row's
                ' own position (index 4 gets Sno 5). Focus then goes to Qty for editing.
                Item("Sno", CurrentRow.Index).Value = CurrentRow.Index + 1
                CurrentCell = Item("Qty", CurrentRow.Index)
                RaiseEvent Item_Calculation(Me, CurrentCell.ColumnIndex, CurrentRow.Index, "")
            ElseIf e.Control And e.KeyCode = Keys.E Then ''Eancode updation ondemand
                If CurrentCell Is Nothing Then Exit Sub
                If Val(Item("Code", CurrentRow.Index).Value) = 0 Then Exit Sub
                ' The EAN code and pricing dialog opens modally for the current product, and is
                ' closed and disposed once ShowDialog returns.
                Dim FrmObj As New FrmItemEancode
                FrmObj.WindowState = FormWindowState.Normal
                FrmObj.StartPosition = FormStartPosition.Manual
                FrmObj.FormBorderStyle = FormBorderStyle.FixedSingle
                FrmObj.Item_Vs = FrmItemEancode.Item_Vs_SubMast.IvsM_EanCode_Pricing
                FrmObj.Product_Code = CLng(Val(Item("Code", CurrentRow.Index).Value))
                FrmObj.ControlBox = False
                FrmObj.ShowIcon = False
                FrmObj.ShowDialog(Me)
                FrmObj.Close()
                FrmObj.Dispose()
            ElseIf e.Control And e.KeyCode = Keys.P Then
                If CurrentCell Is Nothing Then Exit Sub
                If Val(Item("Code", CurrentRow.Index).Value) = 0 Then Exit Sub
                ' Pricing, which includes cost price per the denial text, opens only after role
                ' approval for this code. The prompt flag is False here, unlike the void checks.
                If ModCommon.Get_Role_Admin_Approval(0, 15, 1000008, Role_Rights_Dv, False, "", "", MessageBoxIcon.None) = True Then

                    Dim FrmObj As New FrmItemEancode
                    FrmObj.WindowState = FormWindowState.Normal
                    FrmObj.StartPosition = FormStartPosition.Manual
                    FrmObj.FormBorderStyle = FormBorderStyle.FixedSingle
                    FrmObj.Item_Vs = FrmItemEancode.Item_Vs_SubMast.IvsM_Pricing
                    FrmObj.Product_Code = CLng(Val(Item("Code", CurrentRow.Index).Value))
                    ' The batch is passed only when a BatchSumId column exists, so grids without
                    ' batches open the dialog by product alone.
                    If Get_Column_Index("BatchSumId") >= 0 Then
                        FrmObj.Batch_Code = CLng(Val(Item("BatchSumId", CurrentRow.Index).Value))
                    End If
                    FrmObj.ControlBox = False
                    FrmObj.ShowIcon = False
                    FrmObj.ShowDialog(Me)
                    FrmObj.Close()
                    FrmObj.Dispose()
                Else
                    Bp_Confirm("<COLOR=Red><SIZE=10><B>You do not have rights to view the cost price</B></SIZE></COLOR>", "Cost Price", MessageBoxIcon.Warning)

                End If
            ElseIf e.Control And e.KeyCode = Keys.H Then
                If CurrentCell Is Nothing Then Exit Sub
                If ModCommon.Get_Role_Admin_Approval(0, 15, 1000009, Role_Rights_Dv, False, "", "", MessageBoxIcon.None) = True Then

                    Dim QryStr As String = ""
                    ' The variant tag comes from the row's UD_Id. If it is blank, or a lookup
                    ' finds nothing, the user is prompted again. An empty answer leaves the
                    ' handler.
                    Dim Var_Tag As String = Trim(Item("UD_Id", CurrentRow.Index).Value)
                    Dim TagHistory_DV As New DataView
Reinput_Varient_History:
                    If Var_Tag = "" Then
                        Var_Tag = Bp_UserInput("Enter or Scan Varaint code :", MessageBoxIcon.Information)
                        If Var_Tag = "" Then Exit Sub
                    End If
                    ' Single quotes in the tag are doubled so the value stays inside the SQL
                    ' string literal.
                    QryStr = "Select * from View_item_variant_Dtl where Var_Id = '" & Replace(Var_Tag, "'", "''") & "'"
                    ' The named table is removed before refilling, so Con_DataSet holds only this
                    ' lookup's rows.
                    Con.Remove_DataTable("Check_Variant_History", False)
                    Con.Fill_DataSet(QryStr, "Check_Variant_History", False)
                    TagHistory_DV = New DataView(Con_DataSet.Tables("Check_Variant_History"), "", "", DataViewRowState.CurrentRows)
                    If TagHistory_DV.Count <= 0 Then Var_Tag = "" : GoTo Reinput_Varient_History

                    Dim FrmObj As New FrmItemEancode
                    FrmObj.WindowState = FormWindowState.Normal
                    FrmObj.StartPosition = FormStartPosition.Manual
                    FrmObj.FormBorderStyle = FormBorderStyle.FixedSingle
                    FrmObj.Item_Vs = FrmItemEancode.Item_Vs_SubMast.IvsM_Variant_History
                    ' Appending "" turns a DBNull into an empty string, which Val reads as 0
                    ' instead of throwing.
                    FrmObj.Product_Code = CLng(Val(TagHistory_DV(0)("Var_BatchSum_Code") & ""))
                    FrmObj.Varaint_Dv = TagHistory_DV
                    FrmObj.ControlBox = False
                    FrmObj.ShowIcon = False
                    FrmObj.ShowDialog(Me)
                    FrmObj.Close()
                    FrmObj.Dispose()
                Else
                    Bp_Confirm("<COLOR=Red><SIZE=10><B>You do not have rights to view the history of variant Tag</B></SIZE></COLOR>", "Variant Tag", MessageBoxIcon.Warning)

                End If
            ElseIf e.Control And e.KeyCode = Keys.W Then
                ' Ctrl+W works only on purchase and receipt note lines that already have a
                ' product.
                If Prop_Transaction = ClsTransaction.Transaction.Nt_Purchase Or Prop_Transaction = ClsTransaction.Transaction.Nt_Receipt_Note Then Else Exit Sub
                If CurrentCell Is Nothing Then Exit Sub
                If Val(Item("Code", CurrentRow.Index).Value) = 0 Then Exit Sub
                Dim FrmObj As New FrmItemEancode
                FrmObj.WindowState = FormWindowState.Normal
                FrmObj.StartPosition = FormStartPosition.Manual
                FrmObj.FormBorderStyle = FormBorderStyle.FixedSingle
                FrmObj.Item_Vs = FrmItemEancode.Item_Vs_SubMast.IvSM_Metal_Weight
                FrmObj.Product_Code = CLng(Val(Item("Code", CurrentRow.Index).Value))
                FrmObj.Cost_Price = Val(Item("NetCost", CurrentRow.Index).Value)
                FrmObj.Selling_Price = Val(Item("Selling", CurrentRow.Index).Value)
                FrmObj.Mrp_Price = Val(Item("Mrp", CurrentRow.Index).Value)
                ' Qty is passed as the total weight.
                FrmObj.Tot_Weight = Val(Item("Qty", CurrentRow.Index).Value)
                ' Offer_Details round-trips through Shiping_Code. It is read back after ShowDialog
                ' and before Dispose, so the dialog's edits are kept on the line.
                FrmObj.Shiping_Code = Item("Offer_Details", CurrentRow.Index).Value
                FrmObj.ControlBox = False
                FrmObj.ShowIcon = False
                FrmObj.ShowDialog(Me)
                Item("Offer_Details", CurrentRow.Index).Value = FrmObj.Shiping_Code
                FrmObj.Close()
                FrmObj.Dispose()
            ElseIf e.Control And e.KeyCode = Keys.U Then
                If Prop_Transaction = ClsTransaction.Transaction.Nt_Purchase Or Prop_Transaction = ClsTransaction.Transaction.Nt_Receipt_Note Then Else Exit Sub
                If CurrentCell Is Nothing Then Exit Sub
                If Val(Item("Code", CurrentRow.Index).Value) = 0 Then Exit Sub
                Dim FrmObj As New FrmItemEancode
                FrmObj.WindowState = FormWindowState.Normal
                FrmObj.StartPosition = FormStartPosition.Manual
                FrmObj.FormBorderStyle = FormBorderStyle.FixedSingle
                FrmObj.Item_Vs = FrmItemEancode.Item_Vs_SubMast.IvsM_Uom_Pricing
                FrmObj.Product_Code = CLng(Val(Item("Code", CurrentRow.Index).Value))
                FrmObj.Net_Price = Val(Item("NetCost", CurrentRow.Index).Value)
                ' The transaction type is fixed to purchase even when the grid is a receipt note.
                FrmObj.Transaction_Type = ClsTransaction.Transaction.Nt_Purchase
                FrmObj.Shiping_Code = Item("Offer_Details", CurrentRow.Index).Value
                ' BatchSumId is read directly here without the column-existence check used by
                ' Ctrl+P.
                FrmObj.Batch_Code = Item("BatchSumId", CurrentRow.Index).Value
                FrmObj.ControlBox = False
                FrmObj.ShowIcon = False
                FrmObj.ShowDialog(Me)
                Item("Offer_Details", CurrentRow.Index).Value = FrmObj.Shiping_Code
                FrmObj.Close()
                FrmObj.Dispose()
            ElseIf e.Control And e.KeyCode = Keys.I Then
                If CurrentCell Is Nothing Then Exit Sub
                Dim QryStr As String = ""
                Dim Var_Tag As String = Trim(Item("UD_Id", CurrentRow.Index).Value)
                Dim TagHistory_DV As New DataView
Reinput_serial_History:
                If Var_Tag = "" Then
                    Var_Tag = Bp_UserInput("Enter or Scan Serial Details:", MessageBoxIcon.Information)
                    If Var_Tag = "" Then Exit Sub
                End If
                ' The quoted tag is matched against IMEI, battery, charger and serial numbers, so
                ' any one of the four identifies the serial record.
                Dim Safe_Tag As String = Replace(Var_Tag, "'", "''")
                QryStr = "select * from mast_item_serial Inner join Mast_item on Item_Code=Ser_Item_code "
                QryStr = QryStr & "  Where Ser_Imei_no='" & Safe_Tag & "' or Ser_Battery_No='" & Safe_Tag & "' or Ser_Charger_No='" & Safe_Tag & "' or Ser_Serial_No='" & Safe_Tag & "'"
                Con.Remove_DataTable("Check_Serial_History", False)
                Con.Fill_DataSet(QryStr, "Check_Serial_History", False)
                TagHistory_DV = New DataView(Con_DataSet.Tables("Check_Serial_History"), "", "", DataViewRowState.CurrentRows)
                If TagHistory_DV.Count <= 0 Then Var_Tag = "" : GoTo Reinput_serial_History


                Dim FrmObj As New FrmItemEancode
                FrmObj.WindowState = FormWindowState.Normal
                FrmObj.StartPosition = FormStartPosition.Manual
                FrmObj.FormBorderStyle = FormBorderStyle.FixedSingle
                FrmObj.Item_Vs = FrmItemEancode.Item_Vs_SubMast.IvsM_serial_History
                ' The product code passed to the dialog is taken from Ser_No of the first matching
                ' row. The full result set goes in Varaint_Dv.
                FrmObj.Product_Code = CLng(Val(TagHistory_DV(0)("Ser_No") & ""))
                FrmObj.Varaint_Dv = TagHistory_DV
                FrmObj.ControlBox = False
                FrmObj.ShowIcon = False
                FrmObj.ShowDialog(Me)
                FrmObj.Close()
                FrmObj.Dispose()

            ElseIf e.Control And e.KeyCode = Keys.M Then
                If CurrentCell Is Nothing Then Exit Sub
                Dim QryStr As String = ""
                Dim Var_Tag As String = Trim(Item("UD_Id", CurrentRow.Index).Value)
                Dim TagHistory_DV As New DataView
                If CurrentCell Is Nothing Then Exit Sub
                If Val(Item("Code", CurrentRow.Index).Value) = 0 Then Exit Sub
Reinput_Serial_ItemHistory:

                ' Counts the item's serial records with Ser_Status 0. The one-row count result is
                ' handed to the dialog as its data view.
                QryStr = "select count(*) from mast_item_serial Where Ser_Item_code= " & Val(Item("Code", CurrentRow.Index).Value) & " And Ser_Status=0 "
                Con.Remove_DataTable("Check_Serial_Item_History", False)
                Con.Fill_DataSet(QryStr, "Check_Serial_Item_History", False)
                TagHistory_DV = New DataView(Con_DataSet.Tables("Check_Serial_Item_History"), "", "", DataViewRowState.CurrentRows)
                If TagHistory_DV.Count <= 0 Then Var_Tag = "" : GoTo Reinput_Serial_ItemHistory


                Dim FrmObj As New FrmItemEancode
                FrmObj.WindowState = FormWindowState.Normal
                FrmObj.StartPosition = FormStartPosition.Manual
                FrmObj.FormBorderStyle = FormBorderStyle.FixedSingle
                FrmObj.Item_Vs = FrmItemEancode.Item_Vs_SubMast.IvSM_Serial_Item_History
                FrmObj.Product_Code = CLng(Val(Item("Code", CurrentRow.Index).Value))
                FrmObj.Varaint_Dv = TagHistory_DV
                FrmObj.ControlBox = False
                FrmObj.ShowIcon = False
                FrmObj.ShowDialog(Me)
                FrmObj.Close()
                FrmObj.Dispose()

            ElseIf e.Control And e.KeyCode = Keys.V Then
                If CurrentCell Is Nothing Then Exit Sub
                If Trim(Item("Name", CurrentRow.Index).Value) = String.Empty Then Exit Sub
                ' Variant inward starts only from a filled row whose next row, if any, is blank.
                If CurrentRow.Index < Me.Rows.Count - 1 Then If Trim(Item("Name", CurrentRow.Index + 1).Value) <> String.Empty Then Exit Sub
                ' Unlike Ctrl+L, this check reads Old_Details on the current row, since variant
                ' inward starts from the filled line itself.
                If Get_Column_Index("Old_Details") >= 0 Then
                    If Item("Old_Details", CurrentRow.Index).Value <> "" Then
                        If InStr(Item("Old_Details", CurrentRow.Index).Value, "<<TAXDED>>") = 0 Then
                            RaiseEvent Item_ShowMsg("Tax", "Tax revised items not possible", MessageBoxIcon.Warning) : Exit Sub
                        Else
                            RaiseEvent Item_ShowMsg("Load", "Varian Inward not possible from updated products", MessageBoxIcon.Warning) : Exit Sub
                        End If
                        Exit Sub
                    End If
                End If
                ' The host form runs the inward process, receiving only the row index.
                RaiseEvent Variant_Inward(CurrentRow.Index)
            ElseIf e.Alt And e.KeyCode = Keys.Up Then  ' Key Up 
                ' Alt+Up swaps with the row above unless already at the top. Alt+Down swaps only
                ' with a following row that has a Name, so a filled line never sinks below blank
                ' rows.
                If CurrentRow.Index > 0 Then SwapRow(-1)
            ElseIf e.Alt And e.KeyCode = Keys.Down Then
                If CurrentRow.Index < Me.Rows.Count - 1 Then
                    If Item("Name", CurrentRow.Index + 1).Value <> "" Then SwapRow(1)
                End If
            ElseIf e.Control And e.Shift And (e.KeyCode = Keys.PageUp Or e.KeyCode = Keys.PageDown) Then
                ' Ctrl+Shift with PageUp or PageDown toggles column reordering and resizing
                ' together, so pressing it twice restores the previous layout permissions.
                AllowUserToOrderColumns = Not AllowUserToOrderColumns
                AllowUserToResizeColumns = Not AllowUserToResizeColumns
            End If

            ' Reached only by keys whose branch did not exit early, so voids, removals, blocked
            ' deletes and the Var_Size_Name Insert never reach the base grid's own handling.
            MyBase.OnKeyDown(e)

        Catch ex As Exception
            ' Any exception in a shortcut is reported through ShowErrorMsg with the grid's name.
            ' It does not propagate to the form.
            Call ShowErrorMsg(Me.Name, "DataGridView_KeyDown", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
End Class
