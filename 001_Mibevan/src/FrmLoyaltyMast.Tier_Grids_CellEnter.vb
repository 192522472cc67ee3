' Controls editing in the loyalty form's three tier grids as the user moves between cells, so that
' each row's start value follows on from the row above it. One handler serves all three grids. It
' tells them apart by comparing the sender's name, then applies the same rules to that grid's
' serial, start and end columns. A row with a numbered row below it has its start locked, and its
' end locked once that end holds a value. The last numbered row gets its start filled from the
' previous row's end plus one. Any exception is passed to the shared error message routine.
Imports System.ComponentModel
Partial Public Class FrmLoyaltyMast
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs whenever a cell is entered in any of the three tier grids. It sets ReadOnly on the
    ''' whole grid, not on the cell, so it is cleared first and every branch that returns without
    ''' setting it leaves the grid editable.
    ''' </summary>
    Private Sub Dgv_CellEnter(Sender As Object, e As DataGridViewCellEventArgs)
        Try
            Dim Val_Row As Boolean
            ' The sender is converted to Bp_Dgv. A sender of any other type raises an exception,
            ' which the Catch reports.
            Dim Dgv As Bp_Dgv = Sender
            Dgv.ReadOnly = False
            ' Grids are matched by Name, so the three grids must have distinct names for the right
            ' column set to be used.
            If Dgv.Name = Dgv_Loyalty.Name Then
                ' For the grid's final row there is no next row to read, so the grid stays
                ' editable.
                If Dgv.CurrentRow.Index < Dgv.RowCount - 1 Then
                    ' A serial above zero in the next row marks that row as a filled tier, so the
                    ' current row has a tier after it.
                    Val_Row = Val(Dgv.Item(FlexLoy_Sno, Dgv.CurrentRow.Index + 1).Value) > 0
                    If Val_Row Then
                        ' For a row followed by a filled tier, the start is always locked. The end
                        ' is locked only once it is positive, so a blank end can still be typed
                        ' in.
                        If Dgv.Columns(e.ColumnIndex).Name = FlexLoy_StartAmt Then
                            Dgv.ReadOnly = True
                        ElseIf Dgv.Columns(e.ColumnIndex).Name = FlexLoy_EndAmt And Val(Dgv.Item(FlexLoy_EndAmt, Dgv.CurrentRow.Index).value) > 0 Then
                            Dgv.ReadOnly = True
                        Else
                            Dgv.ReadOnly = False
                        End If
                    Else
                        ' No filled tier follows, so the current row is treated as the last tier.
                        If Dgv.Columns(e.ColumnIndex).Name = FlexLoy_StartAmt Then
                            If Dgv.CurrentRow.Index > 0 Then
                                Val_Row = Val(Dgv.Item(FlexLoy_Sno, Dgv.CurrentRow.Index).value) > 0 And Val(Dgv.Item(FlexLoy_EndAmt, Dgv.CurrentRow.Index - 1).value) > 0
                                If Val_Row Then
                                    ' Example: previous end 500 gives a start of 501. The value is
                                    ' written before ReadOnly is decided, so it is filled even
                                    ' though the start cell then becomes locked.
                                    Dgv.Item(FlexLoy_StartAmt, Dgv.CurrentRow.Index).value = Val(Dgv.Item(FlexLoy_EndAmt, Dgv.CurrentRow.Index - 1).value) + 1
                                End If
                            End If
                        End If
                        ' Row 0 has no row above to derive a start from, so its start is typed by
                        ' hand.
                        If Dgv.CurrentRow.Index = 0 Then
                            Dgv.ReadOnly = False
                        Else
                            Val_Row = Dgv.CurrentRow.Index > 0
                            Val_Row = Val_Row And Val(Dgv.Item(FlexLoy_Sno, Dgv.CurrentRow.Index).value) > 0
                            ' A row without a serial stays editable.
                            If Val_Row Then
                                ' A zero start means the fill from the previous end has not
                                ' happened yet. It needs a positive previous end and entering this
                                ' row's start column. Until then the grid is locked whatever
                                ' column is entered.
                                If Val(Dgv.Item(FlexLoy_StartAmt, Dgv.CurrentRow.Index).value) = 0 Then
                                    Dgv.ReadOnly = True
                                ElseIf Dgv.Columns(e.ColumnIndex).Name = FlexLoy_StartAmt Then
                                    ' Once the start is derived it is never editable directly. It
                                    ' changes only through the previous row's end.
                                    Dgv.ReadOnly = True
                                Else
                                    Dgv.ReadOnly = False
                                End If
                            End If
                        End If
                    End If
                End If
            ElseIf Dgv.Name = Dgv_Redeem.Name Then
                ' Same rules as the loyalty grid, using the redeem grid's serial, start point and
                ' end point columns.
                If Dgv.CurrentRow.Index < Dgv.RowCount - 1 Then
                    Val_Row = Val(Dgv.Item(FlexRedeem_Sno, Dgv.CurrentRow.Index + 1).Value) > 0
                    If Val_Row Then
                        If Dgv.Columns(e.ColumnIndex).Name = FlexRedeem_StartPoint Then
                            Dgv.ReadOnly = True
                        ElseIf Dgv.Columns(e.ColumnIndex).Name = FlexRedeem_EndPoint And Val(Dgv.Item(FlexRedeem_EndPoint, Dgv.CurrentRow.Index).value) > 0 Then
                            Dgv.ReadOnly = True
                        Else
                            Dgv.ReadOnly = False
                        End If
                    Else
                        If Dgv.Columns(e.ColumnIndex).Name = FlexRedeem_StartPoint Then
                            If Dgv.CurrentRow.Index > 0 Then
                                Val_Row = Val(Dgv.Item(FlexRedeem_Sno, Dgv.CurrentRow.Index).value) > 0 And Val(Dgv.Item(FlexRedeem_EndPoint, Dgv.CurrentRow.Index - 1).value) > 0
                                If Val_Row Then
                                    ' Example: a previous end point of 1000 makes this row's start
                                    ' point 1001.
                                    Dgv.Item(FlexRedeem_StartPoint, Dgv.CurrentRow.Index).value = Val(Dgv.Item(FlexRedeem_EndPoint, Dgv.CurrentRow.Index - 1).value) + 1
                                End If
                            End If
                        End If
                        If Dgv.CurrentRow.Index = 0 Then
                            Dgv.ReadOnly = False
                        Else
                            Val_Row = Dgv.CurrentRow.Index > 0
                            Val_Row = Val_Row And Val(Dgv.Item(FlexRedeem_Sno, Dgv.CurrentRow.Index).value) > 0
                            If Val_Row Then
                                If Val(Dgv.Item(FlexRedeem_StartPoint, Dgv.CurrentRow.Index).value) = 0 Then
                                    Dgv.ReadOnly = True
                                ElseIf Dgv.Columns(e.ColumnIndex).Name = FlexRedeem_StartPoint Then
                                    Dgv.ReadOnly = True
                                Else
                                    Dgv.ReadOnly = False
                                End If
                            End If
                        End If
                    End If
                End If
            ElseIf Dgv.Name = Dgv_Gift.Name Then
                ' Same rules again for the gift grid, with the from and to redeem point columns in
                ' the start and end roles.
                If Dgv.CurrentRow.Index < Dgv.RowCount - 1 Then
                    Val_Row = Val(Dgv.Item(FlexGift_Sno, Dgv.CurrentRow.Index + 1).Value) > 0
                    If Val_Row Then
                        If Dgv.Columns(e.ColumnIndex).Name = FlexGift_FromRedeemPoint Then
                            Dgv.ReadOnly = True
                        ElseIf Dgv.Columns(e.ColumnIndex).Name = FlexGift_ToRedeemPoint And Val(Dgv.Item(FlexGift_ToRedeemPoint, Dgv.CurrentRow.Index).value) > 0 Then
                            Dgv.ReadOnly = True
                        Else
                            Dgv.ReadOnly = False
                        End If
                    Else
                        If Dgv.Columns(e.ColumnIndex).Name = FlexGift_FromRedeemPoint Then
                            If Dgv.CurrentRow.Index > 0 Then
                                Val_Row = Val(Dgv.Item(FlexGift_Sno, Dgv.CurrentRow.Index).value) > 0 And Val(Dgv.Item(FlexGift_ToRedeemPoint, Dgv.CurrentRow.Index - 1).value) > 0
                                If Val_Row Then
                                    ' Example: a previous to-point of 250 makes this row's
                                    ' from-point 251.
                                    Dgv.Item(FlexGift_FromRedeemPoint, Dgv.CurrentRow.Index).value = Val(Dgv.Item(FlexGift_ToRedeemPoint, Dgv.CurrentRow.Index - 1).value) + 1
                                End If
                            End If
                        End If
                        If Dgv.CurrentRow.Index = 0 Then
                            Dgv.ReadOnly = False
                        Else
                            Val_Row = Dgv.CurrentRow.Index > 0
                            Val_Row = Val_Row And Val(Dgv.Item(FlexGift_Sno, Dgv.CurrentRow.Index).value) > 0
                            If Val_Row Then
                                If Val(Dgv.Item(FlexGift_FromRedeemPoint, Dgv.CurrentRow.Index).value) = 0 Then
                                    Dgv.ReadOnly = True
                                ElseIf Dgv.Columns(e.ColumnIndex).Name = FlexGift_FromRedeemPoint Then
                                    Dgv.ReadOnly = True
                                Else
                                    Dgv.ReadOnly = False
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            Dgv = Nothing
        Catch ex As Exception
            ' The error is reported with the form name and handler name. ReadOnly keeps whatever
            ' value it had when the exception was raised.
            Mod_Message.ShowErrorMsg(Me.Name, "Dgv_CellEnter", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
End Class
