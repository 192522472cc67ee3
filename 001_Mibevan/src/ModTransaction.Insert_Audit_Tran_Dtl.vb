' Writes one audit-detail row per item line into the Aud_Tran_Dtl table of the Bpartner_Audit
' database. It returns an empty string on success, or the exception message on failure. Item
' values come from one of two places: the grid's named columns, with each row's prior state read
' from its Old_Details cell, or a serialized old-details string, when one is passed. Serialized
' state puts <<AUDROW>> between rows, <<AUDCOL>> between fields and <<AUD=>> between a field name
' and its value, and any <<TAXDED>> marker is removed before parsing. In grid-driven edits, a row
' is written only if a compared numeric field differs from its stored prior state; otherwise every
' row reached is written.
Imports System.Data.SqlClient
Imports Newtonsoft.Json
Partial Module ModTransaction

    ''' <summary>
    ''' _Aud_No is written into every inserted row. A non-blank _Aud_Operation overrides the
    ''' computed action. A non-blank ActionType switches the action from NEW to ADD or EDIT. Bp_Item
    ''' is dereferenced in both modes (RowCount is read before the mode check), so it must not be
    ''' Nothing. ActionType must not be Nothing either, because ToUpper is called on it for every
    ''' row.
    ''' </summary>
    Public Function Insert_Audit_Tran_Dtl(ByVal _Aud_No As Long, ByVal _Aud_Tran_No As Long, ByVal _Aud_Operation As String, ByVal _Aud_Old_Details As String _
                        , ByVal Bp_Item As Bp_dataGridView, ByVal ActionType As String)
        ' SqlStr is rebuilt from scratch for each row that is written.
        Dim SqlStr As String = ""
        ' ErrStr is never assigned, so it serves as the empty success result.
        Dim ErrStr As String = ""
        Try
            Dim RowNo As Integer
            With Bp_Item
                Dim StartingRowNo, EndingRowNo As Integer
                StartingRowNo = 0
                ' Grid mode walks every grid row by default, but the blank-Name check below can
                ' end the walk early.
                EndingRowNo = .RowCount - 1
                Dim Ary_Audit_Dtl As Array
                ' When old details are supplied, the grid's rows are ignored and the row range
                ' comes from the number of <<AUDROW>> segments. For example, "A<<AUDROW>>B" gives
                ' segments 0 and 1. A trailing separator adds an empty segment, which matches no
                ' field and is written with all values zero.
                If _Aud_Old_Details <> "" Then
                    Ary_Audit_Dtl = Split(_Aud_Old_Details, "<<AUDROW>>")
                    StartingRowNo = 0
                    EndingRowNo = Ary_Audit_Dtl.Length - 1
                End If

                For RowNo = StartingRowNo To EndingRowNo
                    ' strForTax holds the row's serialized prior state: the Old_Details cell in
                    ' grid mode, or this row's segment of the passed string otherwise.
                    Dim strForTax As String = If(_Aud_Old_Details = "", Trim(.Item("Old_Details", RowNo).Value), Trim(Ary_Audit_Dtl(RowNo)))
                    strForTax = Replace(strForTax, "<<TAXDED>>", "")
                    Dim Ary_Col_Dtl As Array
                    Dim Ary_Row_Det As Object
                    If _Aud_Old_Details = "" Then
                        ' Only grid mode stops here, at the first row whose Name is blank, and no
                        ' later rows are audited.
                        If Trim(.Item("Name", RowNo).Value) = "" Then Exit For
                        Ary_Col_Dtl = Split(strForTax, "<<AUDCOL>>")
                        ' In grid mode the Old_Details text itself is kept as the row's prior
                        ' state, and its non-emptiness later enables the edit comparison.
                        Ary_Row_Det = strForTax
                    Else
                        Ary_Col_Dtl = Split(Ary_Audit_Dtl(RowNo), "<<AUDCOL>>")
                        ' In this mode the values above are the only state for the row, so no
                        ' separate prior state is kept and the edit comparison below is skipped.
                        Ary_Row_Det = ""
                    End If

                    Dim Aud_No As Long = _Aud_No
                    Dim Aud_Tran_No As Long = _Aud_Tran_No
                    Dim Aud_Action As String
                    Dim Aud_Item_Code As Long
                    Dim Aud_Qty, Aud_Void_Qty, Aud_Free_Qty As Double
                    Dim Aud_Cost, Aud_MRP, Aud_Selling As Double
                    Dim Aud_Basic_Amt, Aud_Net_Amt As Double
                    Dim Aud_Item_Disc_Perc, Aud_Item_Disc_Amt As Double
                    Dim Aud_Item_Disc2_Perc, Aud_Item_Disc2_Amt As Double
                    Dim Aud_Vat_Perc, Aud_Vat_Amt As Double
                    Dim Aud_Cash_Disc1_Amt, Aud_Cash_Disc2_Amt As Double
                    Dim Aud_Exchange_amt, Aud_Freight_Amt, Aud_Packing_Amt As Double

                    Dim Aud_Date As Date = GetSqlDate()
                    If _Aud_Old_Details = "" Then
                        ' Val turns blank or non-numeric cells into 0.
                        Aud_Item_Code = Val(.Item("Code", RowNo).Value)
                        Aud_Qty = Val(.Item("Qty", RowNo).Value)
                        ' Optional columns are read only when Get_Column_Index finds them. A
                        ' negative index is treated as absent, and that field stays 0.
                        If .Get_Column_Index("Return_Qty") >= 0 Then Aud_Void_Qty = Val(.Item("Return_Qty", RowNo).Value)
                        If .Get_Column_Index("FreeQty") >= 0 Then Aud_Free_Qty = Val(.Item("FreeQty", RowNo).Value)
                        If .Get_Column_Index("Rate") >= 0 Then Aud_Cost = Val(.Item("Rate", RowNo).Value)
                        If .Get_Column_Index("Selling") >= 0 Then Aud_Selling = Val(.Item("Selling", RowNo).Value)
                        If .Get_Column_Index("Mrp") >= 0 Then Aud_MRP = Val(.Item("Mrp", RowNo).Value)
                        If .Get_Column_Index("Amount") >= 0 Then Aud_Basic_Amt = Val(.Item("Amount", RowNo).Value)
                        If .Get_Column_Index("Net_Amt") >= 0 Then Aud_Net_Amt = Val(.Item("Net_Amt", RowNo).Value)
                        If .Get_Column_Index("Item_Discount_Perc_1") >= 0 Then Aud_Item_Disc_Perc = Val(.Item("Item_Discount_Perc_1", RowNo).Value)
                        If .Get_Column_Index("Item_Discount_Amt_1") >= 0 Then Aud_Item_Disc_Amt = Val(.Item("Item_Discount_Amt_1", RowNo).Value)
                        If .Get_Column_Index("Item_Discount_Perc_2") >= 0 Then Aud_Item_Disc2_Perc = Val(.Item("Item_Discount_Perc_2", RowNo).Value)
                        If .Get_Column_Index("Item_Discount_Amt_2") >= 0 Then Aud_Item_Disc2_Amt = Val(.Item("Item_Discount_Amt_2", RowNo).Value)
                        If .Get_Column_Index("Tax_Perc") >= 0 Then Aud_Vat_Perc = Val(.Item("Tax_Perc", RowNo).Value)
                        If .Get_Column_Index("Tax_Amt") >= 0 Then Aud_Vat_Amt = Val(.Item("Tax_Amt", RowNo).Value)
                        If .Get_Column_Index("Cash_Discount_Amt_1") >= 0 Then Aud_Cash_Disc1_Amt = Val(.Item("Cash_Discount_Amt_1", RowNo).Value)
                        If .Get_Column_Index("Cash_Discount_Amt_2") >= 0 Then Aud_Cash_Disc2_Amt = Val(.Item("Cash_Discount_Amt_2", RowNo).Value)
                        If .Get_Column_Index("Exchange_Disc_Amt") >= 0 Then Aud_Exchange_amt = Val(.Item("Exchange_Disc_Amt", RowNo).Value)
                        If .Get_Column_Index("Freight") >= 0 Then Aud_Freight_Amt = Val(.Item("Freight", RowNo).Value)
                        If .Get_Column_Index("Packing_Amt") >= 0 Then Aud_Packing_Amt = Val(.Item("Packing_Amt", RowNo).Value)
                    Else
                        ' Each name=value pair is matched by exact field name. Unknown names are
                        ' ignored, and fields not present stay 0.
                        For I = 0 To Ary_Col_Dtl.Length - 1
                            Dim Ary_Row_Value As Array
                            Ary_Row_Value = Split(Ary_Col_Dtl(I), "<<AUD=>>")
                            Select Case Ary_Row_Value(0)
                                Case "Code" : Aud_Item_Code = Val(Ary_Row_Value(1))
                                ' Unlike Code, these values are converted implicitly rather than
                                ' through Val. Non-numeric text, or a matched name with no
                                ' <<AUD=>> part (index 1 missing), raises an exception that ends
                                ' the whole call with its message.
                                Case "Qty" : Aud_Qty = Ary_Row_Value(1)
                                Case "Return_Qty" : Aud_Void_Qty = Ary_Row_Value(1)
                                Case "FreeQty" : Aud_Free_Qty = Ary_Row_Value(1)
                                Case "Rate" : Aud_Cost = Ary_Row_Value(1)
                                Case "Selling" : Aud_Selling = Ary_Row_Value(1)
                                Case "Mrp" : Aud_MRP = Ary_Row_Value(1)
                                Case "Amount" : Aud_Basic_Amt = Ary_Row_Value(1)
                                Case "Net_Amt" : Aud_Net_Amt = Ary_Row_Value(1)
                                Case "Item_Discount_Perc_1" : Aud_Item_Disc_Perc = Ary_Row_Value(1)
                                Case "Item_Discount_Amt_1" : Aud_Item_Disc_Amt = Ary_Row_Value(1)
                                Case "Item_Discount_Perc_2" : Aud_Item_Disc2_Perc = Ary_Row_Value(1)
                                Case "Item_Discount_Amt_2" : Aud_Item_Disc2_Amt = Ary_Row_Value(1)
                                Case "Tax_Perc" : Aud_Vat_Perc = Ary_Row_Value(1)
                                Case "Tax_Amt" : Aud_Vat_Amt = Ary_Row_Value(1)
                                Case "Cash_Discount_Amt_1" : Aud_Cash_Disc1_Amt = Ary_Row_Value(1)
                                Case "Cash_Discount_Amt_2" : Aud_Cash_Disc2_Amt = Ary_Row_Value(1)
                                Case "Exchange_Disc_Amt" : Aud_Exchange_amt = Ary_Row_Value(1)
                                Case "Freight" : Aud_Freight_Amt = Ary_Row_Value(1)
                                Case "Packing_Amt" : Aud_Packing_Amt = Ary_Row_Value(1)
                            End Select
                        Next
                    End If

                    Dim Old_Void_Qty, Old_Free_Qty As Double
                    Dim Old_Qty, Old_Cost, Old_MRP, Old_Selling As Double
                    Dim Old_Basic_Amt, Old_Net_Amt As Double
                    Dim Old_Item_Disc_Perc, Old_Item_Disc_Amt As Double
                    Dim Old_Item_Disc2_Perc, Old_Item_Disc2_Amt As Double
                    Dim Old_Vat_Perc, Old_Vat_Amt As Double
                    Dim Old_Cash_Disc1_Amt, Old_Cash_Disc2_Amt As Double
                    Dim Old_Exchange_amt, Old_Freight_Amt, Old_Packing_Amt As Double

                    ' Old values restart at zero for every row. They are filled only by the edit
                    ' comparison below, so NEW, ADD and explicit-operation rows store zeros in the
                    ' Aud_Old_* columns.
                    Old_Qty = 0 : Old_Void_Qty = 0 : Old_Free_Qty = 0
                    Old_Cost = 0 : Old_Selling = 0 : Old_MRP = 0
                    Old_Basic_Amt = 0 : Old_Net_Amt = 0
                    Old_Item_Disc_Perc = 0 : Old_Item_Disc_Amt = 0
                    Old_Item_Disc2_Perc = 0 : Old_Item_Disc2_Amt = 0
                    Old_Vat_Perc = 0 : Old_Vat_Amt = 0
                    Old_Cash_Disc1_Amt = 0 : Old_Cash_Disc2_Amt = 0
                    Old_Exchange_amt = 0 : Old_Freight_Amt = 0 : Old_Packing_Amt = 0
                    If _Aud_Operation = "" Then
                        ' The prior-state text is reloaded from the Old_Details cell in grid mode,
                        ' and its emptiness decides between ADD and EDIT.
                        If _Aud_Old_Details = "" Then strForTax = Trim(Bp_Item.Item("Old_Details", RowNo).Value)
                        strForTax = Replace(strForTax, "<<TAXDED>>", "")
                        Aud_Action = "NEW"
                        ' For example, ActionType "Edit" with a blank Old_Details gives ADD. The
                        ' same ActionType with stored details gives EDIT. A blank ActionType
                        ' leaves the action as NEW.
                        If ActionType <> "" And strForTax = "" Then Aud_Action = "ADD" Else If ActionType <> "" And strForTax <> "" Then Aud_Action = "EDIT"
                    Else
                        ' An explicit operation wins over the computed action and is stored
                        ' upper-cased, so "delete" becomes "DELETE".
                        Aud_Action = UCase(_Aud_Operation)
                    End If

                    ' Despite its name, True means the row will be inserted. It starts True so
                    ' that every row bypassing the comparison is written.
                    Dim dontsaveaudit As Boolean = True
                    ' The comparison runs only for case-insensitive EDIT calls with no explicit
                    ' operation and a non-empty prior state. That combination exists only in grid
                    ' mode, since the other mode sets the prior state to empty.
                    If ActionType.ToUpper = "EDIT" And _Aud_Operation = "" And Ary_Row_Det <> "" Then
                        dontsaveaudit = False
                        ' Prior values are parsed from the same serialized text with the same
                        ' field names. Code is not read, so a change of item code alone does not
                        ' trigger a write.
                        For I = 0 To Ary_Col_Dtl.Length - 1
                            Dim Ary_Row_Value As Array
                            Ary_Row_Value = Split(Ary_Col_Dtl(I), "<<AUD=>>")
                            Select Case Ary_Row_Value(0)
                                Case "Qty" : Old_Qty = Ary_Row_Value(1)
                                Case "Return_Qty" : Old_Void_Qty = Ary_Row_Value(1)
                                Case "FreeQty" : Old_Free_Qty = Ary_Row_Value(1)
                                Case "Rate" : Old_Cost = Ary_Row_Value(1)
                                Case "Selling" : Old_Selling = Ary_Row_Value(1)
                                Case "Mrp" : Old_MRP = Ary_Row_Value(1)
                                Case "Amount" : Old_Basic_Amt = Ary_Row_Value(1)
                                Case "Net_Amt" : Old_Net_Amt = Ary_Row_Value(1)
                                Case "Item_Discount_Perc_1" : Old_Item_Disc_Perc = Ary_Row_Value(1)
                                Case "Item_Discount_Amt_1" : Old_Item_Disc_Amt = Ary_Row_Value(1)
                                Case "Item_Discount_Perc_2" : Old_Item_Disc2_Perc = Ary_Row_Value(1)
                                Case "Item_Discount_Amt_2" : Old_Item_Disc2_Amt = Ary_Row_Value(1)
                                Case "Tax_Perc" : Old_Vat_Perc = Ary_Row_Value(1)
                                Case "Tax_Amt" : Old_Vat_Amt = Ary_Row_Value(1)
                                Case "Cash_Discount_Amt_1" : Old_Cash_Disc1_Amt = Ary_Row_Value(1)
                                Case "Cash_Discount_Amt_2" : Old_Cash_Disc2_Amt = Ary_Row_Value(1)
                                Case "Exchange_Disc_Amt" : Old_Exchange_amt = Ary_Row_Value(1)
                                Case "Freight" : Old_Freight_Amt = Ary_Row_Value(1)
                                Case "Packing_Amt" : Old_Packing_Amt = Ary_Row_Value(1)
                            End Select
                        Next

                        ' The first differing field re-enables the insert. For example, grid Qty 5
                        ' against stored Qty 4 writes the row, while a row with every field equal
                        ' to its stored value is skipped.
                        If Aud_Action.ToUpper = "DELETE" Then
                            dontsaveaudit = True
                        ElseIf Aud_Qty <> Old_Qty Then
                            dontsaveaudit = True
                        ElseIf Aud_Void_Qty <> Old_Void_Qty Then
                            dontsaveaudit = True
                        ElseIf Aud_Free_Qty <> Old_Free_Qty Then
                            dontsaveaudit = True
                        ElseIf Aud_Cost <> Old_Cost Then
                            dontsaveaudit = True
                        ElseIf Aud_Selling <> Old_Selling Then
                            dontsaveaudit = True
                        ElseIf Aud_MRP <> Old_MRP Then
                            dontsaveaudit = True
                        ElseIf Aud_Basic_Amt <> Old_Basic_Amt Then
                            dontsaveaudit = True
                        ElseIf Aud_Net_Amt <> Old_Net_Amt Then
                            dontsaveaudit = True
                        ElseIf Aud_Item_Disc_Perc <> Old_Item_Disc_Perc Then
                            dontsaveaudit = True
                        ElseIf Aud_Item_Disc_Amt <> Old_Item_Disc_Amt Then
                            dontsaveaudit = True
                        ElseIf Aud_Item_Disc2_Perc <> Old_Item_Disc2_Perc Then
                            dontsaveaudit = True
                        ElseIf Aud_Item_Disc2_Amt <> Old_Item_Disc2_Amt Then
                            dontsaveaudit = True
                        ElseIf Aud_Vat_Perc <> Old_Vat_Perc Then
                            dontsaveaudit = True
                        ElseIf Aud_Vat_Amt <> Old_Vat_Amt Then
                            dontsaveaudit = True
                        ElseIf Aud_Cash_Disc1_Amt <> Old_Cash_Disc1_Amt Then
                            dontsaveaudit = True
                        ElseIf Aud_Cash_Disc2_Amt <> Old_Cash_Disc2_Amt Then
                            dontsaveaudit = True
                        ElseIf Aud_Exchange_amt <> Old_Exchange_amt Then
                            dontsaveaudit = True
                        ElseIf Aud_Freight_Amt <> Old_Freight_Amt Then
                            dontsaveaudit = True
                        ElseIf Aud_Packing_Amt <> Old_Packing_Amt Then
                            dontsaveaudit = True
                        End If
                    End If

                    ' One INSERT is built per qualifying row. Values are concatenated as literals,
                    ' so their order must match the column list exactly: Aud_No, the action, 20
                    ' current fields, then 19 old fields.
                    If dontsaveaudit = True Then
                        ' The table name uses the database..table form, which relies on the
                        ' connection's default schema.
                        SqlStr = "Insert into Bpartner_Audit..Aud_Tran_Dtl "
                        SqlStr = SqlStr & "(Aud_No, Aud_Action, Aud_Item_Code, Aud_Qty, Aud_Void_Qty, Aud_Free_Qty" _
                            & ", Aud_Cost, Aud_Selling, Aud_MRP, Aud_Basic_Amt, Aud_Net_Amt" _
                            & ", Aud_Item_Disc_Perc, Aud_Item_Disc_Amt, Aud_Item_Disc2_Perc, Aud_Item_Disc2_Amt" _
                            & ", Aud_Vat_Perc, Aud_Vat_Amt, Aud_Cash_Disc1_Amt, Aud_Cash_Disc2_Amt" _
                            & ", Aud_Exchange_amt, Aud_Freight_Amt, Aud_Packing_Amt" _
                            & ", Aud_Old_Qty, Aud_Old_Void_Qty, Aud_Old_Free_Qty" _
                            & ", Aud_Old_Cost, Aud_Old_Selling, Aud_Old_MRP, Aud_Old_Basic_Amt, Aud_Old_Net_Amt" _
                            & ", Aud_Old_Item_Disc_Perc, Aud_Old_Item_Disc_Amt, Aud_Old_Item_Disc2_Perc, Aud_Old_Item_Disc2_Amt" _
                            & ", Aud_Old_Vat_Perc, Aud_Old_Vat_Amt, Aud_Old_Cash_Disc1_Amt, Aud_Old_Cash_Disc2_Amt" _
                            & ", Aud_Old_Exchange_amt, Aud_Old_Freight_Amt, Aud_Old_Packing_Amt)"
                        SqlStr = SqlStr & " values "
                        SqlStr = SqlStr & "(" & _Aud_No
                        ' The action is the only text value. Its apostrophes are doubled so it
                        ' stays inside the SQL string literal.
                        SqlStr = SqlStr & ", '" & Replace(Aud_Action, "'", "''") & "'"
                        ' Each numeric field passes through Val before being appended. In grid
                        ' mode, non-numeric input has already become 0 by this point.
                        SqlStr = SqlStr & ", " & Val(Aud_Item_Code)
                        SqlStr = SqlStr & ", " & Val(Aud_Qty)
                        SqlStr = SqlStr & ", " & Val(Aud_Void_Qty)
                        SqlStr = SqlStr & ", " & Val(Aud_Free_Qty)
                        SqlStr = SqlStr & ", " & Val(Aud_Cost)
                        SqlStr = SqlStr & ", " & Val(Aud_Selling)
                        SqlStr = SqlStr & ", " & Val(Aud_MRP)
                        SqlStr = SqlStr & ", " & Val(Aud_Basic_Amt)
                        SqlStr = SqlStr & ", " & Val(Aud_Net_Amt)
                        SqlStr = SqlStr & ", " & Val(Aud_Item_Disc_Perc)
                        SqlStr = SqlStr & ", " & Val(Aud_Item_Disc_Amt)
                        SqlStr = SqlStr & ", " & Val(Aud_Item_Disc2_Perc)
                        SqlStr = SqlStr & ", " & Val(Aud_Item_Disc2_Amt)
                        SqlStr = SqlStr & ", " & Val(Aud_Vat_Perc)
                        SqlStr = SqlStr & ", " & Val(Aud_Vat_Amt)
                        SqlStr = SqlStr & ", " & Val(Aud_Cash_Disc1_Amt)
                        SqlStr = SqlStr & ", " & Val(Aud_Cash_Disc2_Amt)
                        SqlStr = SqlStr & ", " & Val(Aud_Exchange_amt)
                        SqlStr = SqlStr & ", " & Val(Aud_Freight_Amt)
                        SqlStr = SqlStr & ", " & Val(Aud_Packing_Amt)
                        ' Old values follow in the same field order as the current ones. They are
                        ' all zero unless the edit comparison ran.
                        SqlStr = SqlStr & ", " & Val(Old_Qty)
                        SqlStr = SqlStr & ", " & Val(Old_Void_Qty)
                        SqlStr = SqlStr & ", " & Val(Old_Free_Qty)
                        SqlStr = SqlStr & ", " & Val(Old_Cost)
                        SqlStr = SqlStr & ", " & Val(Old_Selling)
                        SqlStr = SqlStr & ", " & Val(Old_MRP)
                        SqlStr = SqlStr & ", " & Val(Old_Basic_Amt)
                        SqlStr = SqlStr & ", " & Val(Old_Net_Amt)
                        SqlStr = SqlStr & ", " & Val(Old_Item_Disc_Perc)
                        SqlStr = SqlStr & ", " & Val(Old_Item_Disc_Amt)
                        SqlStr = SqlStr & ", " & Val(Old_Item_Disc2_Perc)
                        SqlStr = SqlStr & ", " & Val(Old_Item_Disc2_Amt)
                        SqlStr = SqlStr & ", " & Val(Old_Vat_Perc)
                        SqlStr = SqlStr & ", " & Val(Old_Vat_Amt)
                        SqlStr = SqlStr & ", " & Val(Old_Cash_Disc1_Amt)
                        SqlStr = SqlStr & ", " & Val(Old_Cash_Disc2_Amt)
                        SqlStr = SqlStr & ", " & Val(Old_Exchange_amt)
                        SqlStr = SqlStr & ", " & Val(Old_Freight_Amt)
                        SqlStr = SqlStr & ", " & Val(Old_Packing_Amt)
                        SqlStr = SqlStr & ")"

                        ' Each row's statement is executed as soon as it is built, so a failure on
                        ' a later row leaves the inserts already sent by this call in place.
                        Con.Execute(SqlStr)
                    End If
                Next
            End With

            ' Reaching here means every qualifying row was executed, and the empty string signals
            ' success.
            Return ErrStr

        Catch ex As Exception
            ' Exceptions are returned as text instead of being rethrown, so callers must treat a
            ' non-empty result as failure.
            Insert_Audit_Tran_Dtl = ex.Message
        End Try
    End Function

End Module
